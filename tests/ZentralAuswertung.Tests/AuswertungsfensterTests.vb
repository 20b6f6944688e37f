Imports System.Reflection

' Die Auswertungsfenster Form3 (Bestand), Form9 (Bestellungen), FormN1 (Bestandsdaten), FormN2 (WEWA),
' das Kassenbuch-Journal Form15 und die Grafik Form5, geöffnet wie im Programm über Form1s Menü.
Public Class AuswertungsfensterTests
    ''' <summary>
    ''' haupt is the main window from Oeffnen, and f is the window Menueklick found last. Feld,
    ''' Klick and Grid all look up their controls in f, so Menueklick must run before them.
    ''' </summary>
    Private haupt As Form1, f As Form

    ''' <summary>
    ''' Only the keys of Art are listed here. Form15 and Form5 are not keys, so Oeffnen opens just
    ''' Form1 for them and their tests reach those windows themselves.
    ''' </summary>
    Public Shared ReadOnly Fenster As New TheoryData(Of String) From {"Form3", "Form9", "FormN1", "FormN2"}
    ' Je Fenster: Menüpunkt in Form1, Namensfeld, Zahlfeld, Seitenkopf (5,n), Tabelle, Vorlagendatei, Exportdatei.
    Private Shared ReadOnly Art As New Dictionary(Of String, (Menue As Func(Of Form1, ToolStripMenuItem), Name As String, Zahl As String,
        Kopf As Integer, Tabelle As String, Vorlage As String, Export As Func(Of String))) From {
        {"Form3", (Function(h) h.BeständeToolStripMenuItem, "Bezeichnung", "aktBestand", 21, "Bestand", "B", Function() strBestExport)},
        {"Form9", (Function(h) h.BestellungenToolStripMenuItem, "ArtBez", "Menge", 41, "Bestellungen", "E", Function() strBSExport)},
        {"FormN1", (Function(h) h.BestandsdatenToolStripMenuItem, "Artikelbezeichnung", "Sollbestand", 62, "Bestandsdaten", "F", Function() strBDatenExport)},
        {"FormN2", (Function(h) h.WareneingangAusgangToolStripMenuItem, "ArtBezeichnung", "Menge", 63, "WEWA", "G", Function() strWEExport)}}

    ' Fünf Zeilen je Tabelle: Filiale (Lagerort) 10/20/20/30/10, Name, Datum im März außer Zeile 3, Zahl 1..16.
    Private Shared Sub Testdaten()
        ' The numbers are powers of two, so any sum names its rows. With Filiale 10;20, March and
        ' A*, only Apfel (1) and Aprikose (16) remain: 17, two rows. Birne fails the name, Ananas
        ' the April date, and Brot Filiale 30.
        Dim z = {("10", "Apfel", "2024-03-01", 1), ("20", "Birne", "2024-03-02", 2), ("20", "Ananas", "2024-04-01", 4),
                 ("30", "Brot", "2024-03-03", 8), ("10", "Aprikose", "2024-03-04", 16)}
        For i = 0 To 4
            ' One value string serves all four tables, e.g. row 4 gives
            ' '10','A4','Aprikose','2024-03-04 00:00:00',16. The date is text with a zero time,
            ' the form the translated Jet date literals compare against.
            Dim w = $"'{z(i).Item1}','A{i}','{z(i).Item2}','{z(i).Item3} 00:00:00',{z(i).Item4}"
            ' Warengruppe is WG0 for even i (Apfel, Ananas, Aprikose) and WG1 for odd i (Birne,
            ' Brot). The crosstab test counts on this split.
            Sql($"INSERT INTO Bestand (Filiale, ArtNr, Bezeichnung, Datum, aktBestand, Warengruppe, EK) VALUES ({w},'WG{i Mod 2}',1)")
            Sql($"INSERT INTO Bestellungen (Filiale, Bestellungsnr, ArtBez, Bestelldatum, Menge, BestPos) VALUES ({w},1)")
            Sql($"INSERT INTO Bestandsdaten (Lagerort, ArtikelNr, Artikelbezeichnung, Datum, Sollbestand, Zaehler) VALUES ({w},'1')")
            Sql($"INSERT INTO WEWA (Filiale, ArtikelNr, ArtBezeichnung, Datum, Menge, LfdNr, Kasse) VALUES ({w},{i},1)")
        Next
    End Sub

    ' Startet das Hauptfenster wie das Programm (Demo) und öffnet das Fenster über dessen Menüpunkt.
    Private Sub Oeffnen(fenster As String, Optional iniZeile As String = "")
        Datenordner()
        ' The ini line is written before Form1 is created inside UI, so settings such as
        ' DruckDesigner=1 or GrafikTyp are already in the file when the window starts. An empty
        ' iniZeile adds only a blank line.
        File.AppendAllText(strDataPfad & "ZAM.ini", iniZeile & vbCrLf)
        Testdaten()
        UI(Sub()
               haupt = New Form1
               haupt.Show()
               ' For Form15 and Form5 this shows only the main window.
               If Art.ContainsKey(fenster) Then Menueklick(fenster)
           End Sub)
    End Sub

    Private Sub Menueklick(fenster As String)
        Art(fenster).Menue(haupt).PerformClick()
        ' If several windows of that type are open, f becomes the last one in
        ' Application.OpenForms. After the repeated click in Vorlage_speichern_und_laden, that is
        ' the one most recently added.
        f = Application.OpenForms.Cast(Of Form).Last(Function(o) o.GetType().Name = fenster)
    End Sub

    Private Sub Schliessen()
        UI(Sub()
               ' Several tests clear the demo flag, so it is set back to True here. The first
               ' theory's opening Auswerten depends on it for its demo message.
               bZAMDemo = True
               ' Only the program's own forms are closed. ToList copies the list first, because
               ' closing a form removes it from Application.OpenForms while the loop would still
               ' be reading it.
               For Each o In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Assembly Is GetType(Form1).Assembly).ToList()
                   o.Close()
               Next
           End Sub)
    End Sub

    Private Shared Sub Maus(d As DataGridView, was As String, e As EventArgs)
        ' Calls a protected On… handler of the DataGridView by reflection, feeding it mouse or
        ' cell events without real input. A name that is not such a one-argument instance method
        ' gives Nothing from GetMethod and fails at Invoke.
        GetType(DataGridView).GetMethod(was, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(d, {e})
    End Sub

    Private Function Feld(Of T As Control)(name As String) As T
        ' Searches f's whole control tree and takes the first match. A missing name throws an
        ' index error, and a wrong T throws an invalid cast.
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Sub Klick(menuepunkt As String)
        ' Designer menu items are not in f.Controls, so the item is read as a non-public instance
        ' property of f's type and clicked from there.
        CType(f.GetType().GetProperty(menuepunkt, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ToolStripItem).PerformClick()
    End Sub

    Private ReadOnly Property Grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Get
            Return Feld(Of C1.Win.C1TrueDBGrid.C1TrueDBGrid)("C1TrueDBGrid1")
        End Get
    End Property

    ' Auswertung über Filiale/Lagerort-Liste 10;20, März 2024 und den Namen (= oder <>).
    Private Sub Auswerten(Optional nicht As Boolean = False, Optional name As String = "A*")
        Feld(Of TextBox)("TextBox9").Text = "10;20"
        Feld(Of TextBox)("TextBox6").Text = "01.03.2024"
        Feld(Of TextBox)("TextBox5").Text = "31.03.2024"
        Dim c5 = Feld(Of ComboBox)("ComboBox5")
        ' Selects the window's name column from Art, so the name pattern in TextBox15 filters that
        ' column. A missing entry gives IndexOf -1 and clears the selection.
        c5.SelectedIndex = c5.Items.IndexOf(Art(f.GetType().Name).Name)
        Feld(Of TextBox)("TextBox15").Text = name
        Feld(Of CheckBox)("CheckBox1").Checked = nicht
        Feld(Of Button)("Button4").PerformClick()
    End Sub

    <Theory, MemberData(NameOf(Fenster))>
    Public Sub Auswertung_mit_Filter_Summen_und_Formaten(fenster As String)
        Oeffnen(fenster)
        Dim zahl = Art(fenster).Zahl
        UI(Sub()
               Auswerten()
               ' Still in demo mode, the run gives exactly one message; Assert.Single fails on
               ' none or several.
               Assert.Equal(strGlobalText(5, 40), Assert.Single(Meldungen))
               bZAMDemo = False
               Auswerten()
               ' Only Apfel (1) and Aprikose (16) pass, so the footer is their sum 17.
               Assert.Equal(2, Grid.Splits(0).Rows.Count)
               Assert.Equal("Standard", Grid.Columns(zahl).NumberFormat)
               Assert.Equal(Format(17.0, "#,0.00"), Grid.Columns(zahl).FooterText)
               Assert.True(Grid.ColumnFooters)
               Auswerten(nicht:=True)
               Assert.Equal(1, Grid.Splits(0).Rows.Count)
               ' Negated, only Birne (value 2) remains. Cells use the "Standard" format, while the
               ' footer uses "#,0.00".
               Assert.Equal(Format(2.0, "Standard"), Grid.Columns(zahl).CellText(0))
               Auswerten(name:="Apf*;Bi*")
               ' The name list is split at ";" like the Filiale list: Apfel 1 + Birne 2 = 3.
               Assert.Equal(Format(3.0, "#,0.00"), Grid.Columns(zahl).FooterText)
               Assert.True(f.Enabled)
           End Sub)
        ' The runs outside demo mode added no message to the one from the demo run.
        Assert.Single(Meldungen)
        Schliessen()
    End Sub

    <Theory, MemberData(NameOf(Fenster))>
    Public Sub Export_schreibt_Kopfzeile_und_Zeilen(fenster As String)
        Oeffnen(fenster)
        Dim kopf = ""
        UI(Sub()
               bZAMDemo = False
               Auswerten()
               Klick("ExportToolStripMenuItem")
               kopf = String.Join(";", Grid.Columns.Select(Function(c) c.Caption))
           End Sub)
        ' Only the file name of the configured export path is used, and it is read under
        ' strDataPfad. Backslashes become "/" first, so Path.GetFileName splits the path on Mono
        ' as well.
        Dim z = File.ReadAllLines(strDataPfad & Path.GetFileName(Art(fenster).Export().Replace("\", "/")), Text.Encoding.Default)
        ' A header line plus the two matching rows, Apfel and Aprikose.
        Assert.Equal(3, z.Length)
        Assert.Equal(kopf, z(0))
        Assert.Matches("^10;.*;Apfel;|;Apfel;|;Aprikose;", z(1) & z(2))
        ' Any message after the first one fails the test.
        Assert.Empty(Meldungen.Skip(1))
        Schliessen()
    End Sub

    <Theory, MemberData(NameOf(Fenster))>
    Public Sub Druckvorschau_mit_Seitenkopf(fenster As String)
        Oeffnen(fenster)
        Dim kopf = Art(fenster).Kopf
        ' Mehr als 5 Spalten: die Seiten der Vorschau sind im Querformat.
        Dim seite As Drawing.Image = Nothing
        BeiDialog = Function(d)
                        ' Takes the first page image from the FlowLayoutPanel that
                        ' Vorschaudokument.Vorschau fills with one PictureBox per page.
                        seite = d.Controls.OfType(Of FlowLayoutPanel).Single().Controls.OfType(Of PictureBox).First().Image
                        Return False
                    End Function
        UI(Sub()
               bZAMDemo = False
               Auswerten()
               ' Drops the messages from Auswerten, so only the entry left by printing is counted.
               Meldungen.Clear()
               Klick("DruckenToolStripMenuItem")
               Assert.StartsWith(strGlobalText(5, kopf) & " ", Grid.PrintInfo.PageHeader)
               Assert.EndsWith(strAuswahlText(5), Grid.PrintInfo.PageHeader)
           End Sub)
        ' Landscape pages are 1169 by 827 pixels in Vorschaudokument, against 827 by 1169 upright,
        ' so Width > Height shows Querformat was set.
        Assert.True(seite.Width > seite.Height)
        Assert.Matches("^Dialog:\w+:" & f.Text & "$", Assert.Single(Meldungen))
        Schliessen()
    End Sub

    <Theory, MemberData(NameOf(Fenster))>
    Public Sub Vorlage_speichern_und_laden(fenster As String)
        Oeffnen(fenster)
        UI(Sub()
               Feld(Of TextBox)("TextBox9").Text = "10;20"
               Feld(Of TextBox)("TextBox6").Text = "01.03.2024"
               Feld(Of TextBox)("TextBox15").Text = "A*"
               Feld(Of CheckBox)("CheckBox1").Checked = True
               ' These are the values the template must bring back later: ComboBox5 at index 3 and
               ' template slot 2 in ComboBox6.
               Feld(Of ComboBox)("ComboBox5").SelectedIndex = 3
               Feld(Of ComboBox)("ComboBox6").SelectedIndex = 2
               Feld(Of TextBox)("TextBox1").Text = "Meine"
               ' Saving under slot 2 puts the name "Meine" into that entry of ComboBox6.
               Feld(Of Button)("Button8").PerformClick()
               Assert.Equal("Meine", Feld(Of ComboBox)("ComboBox6").Items(2))
               Feld(Of ComboBox)("ComboBox6").SelectedIndex = 0
               ' Loading slot 0 gives blank settings: the Filiale list empties and the negation
               ' box clears. This proves the later load really restores the values.
               Feld(Of Button)("Button9").PerformClick()
               Assert.Equal("", Feld(Of TextBox)("TextBox9").Text)
               Assert.False(Feld(Of CheckBox)("CheckBox1").Checked)
               Feld(Of ComboBox)("ComboBox6").SelectedIndex = 2
               Feld(Of Button)("Button9").PerformClick()
               Assert.Equal("10;20", Feld(Of TextBox)("TextBox9").Text)
               Assert.Equal("01.03.2024", Feld(Of TextBox)("TextBox6").Text)
               Assert.Equal("A*", Feld(Of TextBox)("TextBox15").Text)
               Assert.True(Feld(Of CheckBox)("CheckBox1").Checked)
               Assert.Equal(3, Feld(Of ComboBox)("ComboBox5").SelectedIndex)
               ' A fresh click on the menu item must still list "Meine" at slot 2, so the name
               ' outlives the window.
               Menueklick(fenster)
               Assert.Equal("Meine", Feld(Of ComboBox)("ComboBox6").Items(2))
           End Sub)
        ' The file name contains the window's letter from Art (B, E, F, G), so the four theory
        ' cases write separate files.
        Assert.True(File.Exists(strVorlagenVerzeichnis & Art(fenster).Vorlage & "Konfig2.ini"))
        Assert.Empty(Meldungen)
        Schliessen()
    End Sub

    ' DruckDesigner=1: der Druck geht über List & Label mit den Daten des Grids in die Vorschau.
    <Theory, MemberData(NameOf(Fenster))>
    Public Sub Druck_ueber_ListLabel_zeigt_die_Tabelle(fenster As String)
        Oeffnen(fenster, "DruckDesigner=1")
        UI(Sub()
               bZAMDemo = False
               Auswerten()
               Meldungen.Clear()
               Klick("DruckenToolStripMenuItem")
           End Sub)
        ' Through List & Label, the single dialog message carries the table name from Art, not the
        ' window caption expected in Druckvorschau_mit_Seitenkopf.
        Assert.Matches("^Dialog:\w+:" & Art(fenster).Tabelle & "$", Assert.Single(Meldungen))
        Schliessen()
    End Sub

    ' Gruppiert nach Filiale, aufgeteilt nach Warengruppe (Summe aktBestand): eine Spalte je Warengruppe.
    <Fact>
    Public Sub Form3_Kreuztabelle_nach_Filiale_und_Warengruppe()
        Oeffnen("Form3")
        UI(Sub()
               bZAMDemo = False
               ' No date or name filter is set here, so Ananas (April) counts too.
               Feld(Of ComboBox)("ComboBox1").SelectedIndex = 1
               Feld(Of ComboBox)("ComboBox4").SelectedIndex = 4
               Feld(Of Button)("Button4").PerformClick()
               ' Six fixed captions stand between Filiale and the pivot columns. The pivot columns
               ' WG0 and WG1 come from the distinct Warengruppe values in ascending order.
               Dim t = Enumerable.Range(73, 6).Select(Function(i) strGlobalText(2, i))
               Assert.Equal({"Filiale"}.Concat(t).Concat({"WG0", "WG1"}), Grid.Columns.Select(Function(c) c.Caption))
               ' Columns 0, 7 and 8 for each Filiale: 10 has WG0 1+16 = 17 and no WG1, hence the
               ' double space. 20 has Ananas 4 and Birne 2, and 30 has only Brot 8 in WG1.
               Assert.Equal("10 17,00  20 4,00 2,00 30  8,00", String.Join(" ", Enumerable.Range(0, 3).SelectMany(
                   Function(z) {0, 7, 8}.Select(Function(c) Grid.Columns(c).CellText(z)))))
               ' Column 1 sums all five rows (31), WG0 1+4+16 = 21 and WG1 2+8 = 10.
               Assert.Equal({"31,00", "21,00", "10,00"}, {1, 7, 8}.Select(Function(c) Grid.Columns(c).FooterText))
           End Sub)
        Assert.Empty(Meldungen)
        Schliessen()
    End Sub

    ' Kontextmenü "Kopieren": die markierten Zellen als Text mit Tabulatoren; ohne Auswahl die Meldung.
    <Fact>
    Public Sub Form3_Kopieren_der_markierten_Zellen()
        Oeffnen("Form3")
        UI(Sub()
               bZAMDemo = False
               Auswerten()
               Dim kopieren = Feld(Of C1.Win.C1TrueDBGrid.C1TrueDBGrid)("C1TrueDBGrid1").ContextMenu.MenuItems(0)
               ' With no cell marked, this first click gives the only message, strGlobalText(2,
               ' 56), checked after UI.
               kopieren.PerformClick()
               ' The grid bound to data, unlike the unbound filter row grid used in the filter
               ' test.
               Dim raster = Grid.Controls.OfType(Of DataGridView).First(Function(d) d.DataSource IsNot Nothing)
               ' Wie der Benutzer: Klick auf den Zeilenkopf der zweiten Zeile markiert die ganze Zeile.
               Dim r = raster.GetCellDisplayRectangle(-1, 1, False)
               ' Column index -1 is the row header, and the point lies 3 pixels inside it. Row 1
               ' is Aprikose (A4), after Apfel (A0).
               Maus(raster, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, r.X + 3, r.Y + 3, 0))
               Maus(raster, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, r.X + 3, r.Y + 3, 0))
               kopieren.PerformClick()
               Dim zeilen = Clipboard.GetText().Split({vbCrLf}, StringSplitOptions.None)
               Assert.StartsWith("Filiale" & vbTab & "ArtNr" & vbTab & "Bezeichnung" & vbTab, zeilen(0))
               Assert.StartsWith("10" & vbTab & "A4" & vbTab & "Aprikose" & vbTab, zeilen(1))
               ' Header and row each have 13 tabs (14 columns). The text ends with a line break,
               ' so the split leaves an empty third piece with no tab.
               Assert.Equal({13, 13, 0}, zeilen.Select(Function(z) z.Split(vbTab).Length - 1))
           End Sub)
        Assert.Equal(strGlobalText(2, 56), Assert.Single(Meldungen))
        Schliessen()
    End Sub

    ' Eine Eingabe in der Filterzeile filtert die Zeilen und blendet die Summen aus.
    <Fact>
    Public Sub Form3_Filterzeile_blendet_die_Summen_aus()
        Oeffnen("Form3")
        UI(Sub()
               bZAMDemo = False
               Auswerten()
               ' The filter row is the visible, unbound grid that shows column headers.
               Dim filter = Grid.Controls.OfType(Of DataGridView).First(Function(d) d.Visible AndAlso d.DataSource Is Nothing AndAlso d.ColumnHeadersVisible)
               ' Cell 2 is the Bezeichnung column. "Apf" leaves only Apfel.
               filter.Rows(0).Cells(2).Value = "Apf"
               Assert.Equal(1, Grid.Splits(0).Rows.Count)
               Assert.False(Grid.ColumnFooters)
           End Sub)
        Schliessen()
    End Sub

    ' Verlassen der Datumsfelder prüft das Datum; TextBox15 (Suchtext) prüft nicht mehr die Kasse bis.
    <Fact>
    Public Sub Form9_Eingabepruefung_beim_Verlassen()
        Oeffnen("Form9")
        UI(Sub()
               ' The window is activated and the focus moved from field to field, so leaving
               ' TextBox6 with "kein Datum" runs its check.
               f.Activate()
               Feld(Of TextBox)("TextBox11").Text = "x"
               Feld(Of TextBox)("TextBox6").Text = "kein Datum"
               Feld(Of TextBox)("TextBox6").Focus()
               Feld(Of TextBox)("TextBox15").Focus()
               Feld(Of TextBox)("TextBox15").Text = "A*"
               Feld(Of TextBox)("TextBox9").Focus()
               Assert.Equal("", Feld(Of TextBox)("TextBox6").Text)
               ' Leaving TextBox15 leaves the invalid "x" in TextBox11. The single message is the
               ' date message strGlobalText(5, 57).
               Assert.Equal("x", Feld(Of TextBox)("TextBox11").Text)
           End Sub)
        Assert.Equal(strGlobalText(5, 57), Assert.Single(Meldungen))
        Schliessen()
    End Sub

    ' Kassenbuch-Journal: Doppelklick auf eine Kassenbuchzeile (Filiale 10, 01.03.2024) zeigt Abverkäufe,
    ' Buchungen und Kassenbuch dieses Tages mit Summenzeilen; Sortieren lässt die Summenzeile unten.
    Private Shared Function zeile(g As C1.Win.C1FlexGrid.C1FlexGrid, z As Integer, ParamArray s() As Integer) As String
        ' Joins the cells of row z at the given columns with "|", read through the grid's (row,
        ' column) indexer.
        Return String.Join("|", s.Select(Function(c) g(z, c)))
    End Function

    <Fact>
    Public Sub Form15_Journal_fuer_Filiale_und_Tag()
        Oeffnen("Form15")
        ' Only bons 1 and 2 are Filiale 10 on 1 March: 7.50 + 2.50 = 10.00. The times sit on Jet's
        ' day zero, 30.12.1899.
        Sql("INSERT INTO Abverk (BonNr, Filiale, Kasse, Datum, Uhrzeit, ArtBez, Gesamtpreis, Menge, Einzelpreis, Nachlass) VALUES " &
            "('1','10',1,'2024-03-01 00:00:00','1899-12-30 10:15:00','Brot',7.5,1,7.5,0), ('2','10',1,'2024-03-01 00:00:00','1899-12-30 11:00:00','Apfel',2.5,1,2.5,0)," &
            "('3','20',1,'2024-03-01 00:00:00',NULL,'X',100,1,100,0), ('4','10',1,'2024-03-02 00:00:00',NULL,'Y',50,1,50,0)")
        ' For that day Bar is 20 + 10 = 30 and UnBar 5 + 0 = 5. Booking 3 (2 March) must not
        ' appear.
        Sql("INSERT INTO Buchungen (Filiale, Kasse, Datum, KaBuNr, BarBetrag, UnBarBetrag) VALUES ('10',1,'2024-03-01 00:00:00',1,20,5), ('10',1,'2024-03-01 00:00:00',2,10,0), ('10',1,'2024-03-02 00:00:00',3,99,99)")
        Sql("INSERT INTO Kassenbuecher (Filiale, Kasse, Datum, Buchungstext, IdentPKey, Endbestand) VALUES ('10',1,'2024-03-01 00:00:00','Abschluss',1,300), ('10',1,'2024-03-02 00:00:00','Abschluss',2,400)")
        UI(Sub()
               haupt.KassenbuchToolStripMenuItem.PerformClick()
               ' Double-clicks cell (0, 0) of the cash book list, the entry for Filiale 10 on 1
               ' March.
               Maus(Application.OpenForms.OfType(Of FormKassenbuch).Last().DataGridView1, "OnCellDoubleClick", New DataGridViewCellEventArgs(0, 0))
               Dim j = Application.OpenForms.OfType(Of Form15).Last()
               ' The two sales sit in rows 1 and 2 and the sum row in row 3, so Rows.Count is 4.
               Assert.Equal(4, j.KBJ_Grid1.Rows.Count)
               Assert.Equal("Brot|7,50", zeile(j.KBJ_Grid1, 1, 8, 12))
               Assert.Equal(strGlobalText(11, 28) & "|10,00", zeile(j.KBJ_Grid1, 3, 1, 12))
               Assert.Equal(strGlobalText(11, 43) & "|30,00|5,00", zeile(j.KBJ_Grid2, 3, 1, 6, 7))
               Assert.Equal("Abschluss|300,00", zeile(j.KBJ_Grid3, 1, 4, 5))
               Assert.Equal(strGlobalText(11, 49) & "|300,00", zeile(j.KBJ_Grid3, 2, 1, 5))
               Maus(j.KBJ_Grid1.Controls.OfType(Of DataGridView).First(), "OnColumnHeaderMouseClick",
                    New DataGridViewCellMouseEventArgs(12, -1, 3, 3, New MouseEventArgs(MouseButtons.Left, 1, 3, 3, 0)))
               Assert.Equal("Apfel|Brot|" & strGlobalText(11, 52), String.Join("|", {1, 2}.Select(Function(z) j.KBJ_Grid1(z, 8)).Concat({j.KBJ_Grid1(3, 1)})))
               Assert.Equal(4, j.KBJ_Grid1.Rows.Count)
           End Sub)
        Assert.Empty(Meldungen)
        Schliessen()
    End Sub

    ' Grafik zur Auswertung von Form1 (nach Filiale gruppiert), als Linie (GrafikTyp=0) und als Balken (2).
    <Theory, InlineData("0", C1.Win.C1Chart.Chart2DTypeEnum.XYPlot), InlineData("2", C1.Win.C1Chart.Chart2DTypeEnum.Bar)>
    Public Sub Form5_Grafik_der_Auswertung(typ As String, art As C1.Win.C1Chart.Chart2DTypeEnum)
        ' GrafikTyp goes into the ini line before Form1 starts. Type "0" must give an XYPlot and
        ' type "2" a Bar chart.
        Oeffnen("Form5", "GrafikTyp=" & typ)
        Sql("INSERT INTO Abverk (BonNr, Filiale, Kasse, Datum, Menge, Gesamtpreis, Steuer, EKPreis, Vorgangsnummer) VALUES " &
            "('A1','1',1,'2024-01-05 00:00:00',1,10,19,5,'V1'), ('A2','1',1,'2024-02-06 00:00:00',2,20,19,5,'V2'), ('A3','2',1,'2024-02-07 00:00:00',1,5,19,2,'V3')")
        UI(Sub()
               bZAMDemo = False
               ' ComboBox1 at index 1 groups the main evaluation by Filiale, so the three sales
               ' fall into Filiale 1 and 2 before the chart is opened.
               haupt.ComboBox1.SelectedIndex = 1
               haupt.Button1.PerformClick()
               haupt.GrafikToolStripMenuItem.PerformClick()
               Dim g = Application.OpenForms.OfType(Of Form5).Last().C1Chart1
               Assert.Equal(art, g.ChartGroups(0).ChartType)
               Assert.Equal({strGlobalText(3, 12), strGlobalText(3, 13)}, {0, 1}.Select(Function(i) g.ChartGroups(0).ChartData(i).Label))
               ' The X axis title is copied from the first column caption of the main window's
               ' grid, and the chart header from strAuswahlText(5).
               Assert.Equal(haupt.DGrid1.Columns(0).Caption, g.ChartArea.AxisX.Text)
               Assert.Equal(strAuswahlText(5), g.Header.Text)
               Assert.True(g.Visible)
           End Sub)
        Assert.Empty(Meldungen)
        Schliessen()
    End Sub
End Class
