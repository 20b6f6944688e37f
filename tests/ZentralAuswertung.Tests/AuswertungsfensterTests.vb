Imports System.Reflection

' Die Auswertungsfenster Form3 (Bestand), Form9 (Bestellungen), FormN1 (Bestandsdaten), FormN2 (WEWA),
' das Kassenbuch-Journal Form15 und die Grafik Form5, geöffnet wie im Programm über Form1s Menü.
Public Class AuswertungsfensterTests
    Private f As Form

    ' Menüpunkt in Form1, Tabelle, Feld für Filiale/Lagerort, Textfeld, Zahlfeld, Datumsfeld, Seitenkopf (5,n)
    Public Shared ReadOnly Fenster As New TheoryData(Of String) From {"Form3", "Form9", "FormN1", "FormN2"}
    Private Shared ReadOnly Menue As New Dictionary(Of String, Func(Of Form1, ToolStripMenuItem)) From {
        {"Form3", Function(h) h.BeständeToolStripMenuItem}, {"Form9", Function(h) h.BestellungenToolStripMenuItem},
        {"FormN1", Function(h) h.BestandsdatenToolStripMenuItem}, {"FormN2", Function(h) h.WareneingangAusgangToolStripMenuItem},
        {"Form15", Function(h) h.KassenbuchToolStripMenuItem}, {"Form5", Function(h) h.GrafikToolStripMenuItem}}

    ' Fünf Zeilen je Tabelle: Filiale (Lagerort) 10/20/20/30/10, Name, Datum im März außer Zeile 3, Zahl 1..16.
    Private Shared Sub Testdaten()
        Dim z = {("10", "Apfel", "2024-03-01", 1), ("20", "Birne", "2024-03-02", 2), ("20", "Ananas", "2024-04-01", 4),
                 ("30", "Brot", "2024-03-03", 8), ("10", "Aprikose", "2024-03-04", 16)}
        For i = 0 To 4
            Dim t = z(i)
            Dim w = $"'{t.Item1}','A{i}','{t.Item2}','{t.Item3} 00:00:00',{t.Item4}"
            Sql($"INSERT INTO Bestand (Filiale, ArtNr, Bezeichnung, Datum, aktBestand, Warengruppe, EK) VALUES ({w},'WG{i Mod 2}',1)")
            Sql($"INSERT INTO Bestellungen (Filiale, Bestellungsnr, ArtBez, Bestelldatum, Menge, BestPos) VALUES ({w},1)")
            Sql($"INSERT INTO Bestandsdaten (Lagerort, ArtikelNr, Artikelbezeichnung, Datum, Sollbestand, Zaehler) VALUES ({w},'1')")
            Sql($"INSERT INTO WEWA (Filiale, ArtikelNr, ArtBezeichnung, Datum, Menge, LfdNr, Kasse) VALUES ({w},{i},1)")
        Next
    End Sub

    ' Startet das Hauptfenster wie das Programm und öffnet das Fenster über dessen Menüpunkt.
    Private haupt As Form1

    Private Sub Oeffnen(fenster As String, Optional iniZeile As String = "")
        Datenordner()
        If iniZeile <> "" Then File.AppendAllText(strDataPfad & "ZAM.ini", iniZeile & vbCrLf)
        Testdaten()
        UI(Sub()
               haupt = New Form1
               haupt.Show()
               Menue(fenster)(haupt).PerformClick()
               f = Application.OpenForms.Cast(Of Form).Last(Function(o) o.GetType().Name = fenster)
           End Sub)
    End Sub

    Private Sub Schliessen()
        UI(Sub()
               bZAMDemo = True
               For Each o In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Assembly Is GetType(Form1).Assembly).ToList()
                   o.Close()
               Next
           End Sub)
    End Sub

    Private Function Feld(Of T As Control)(name As String) As T
        Return CType(f.Controls.Find(name, True)(0), T)
    End Function

    Private Sub Klick(menuepunkt As String)
        CType(f.GetType().GetProperty(menuepunkt, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f), ToolStripItem).PerformClick()
    End Sub

    Private ReadOnly Property Grid As C1.Win.C1TrueDBGrid.C1TrueDBGrid
        Get
            Return Feld(Of C1.Win.C1TrueDBGrid.C1TrueDBGrid)("C1TrueDBGrid1")
        End Get
    End Property

    ' Auswertung über Filiale/Lagerort-Liste 10;20, März 2024 und Namen "A*" (= oder <>).
    Private Sub Auswerten(Optional nicht As Boolean = False)
        Dim name = {"Bezeichnung", "ArtBez", "Artikelbezeichnung", "ArtBezeichnung"}
        Feld(Of TextBox)("TextBox9").Text = "10;20"
        Feld(Of TextBox)("TextBox6").Text = "01.03.2024"
        Feld(Of TextBox)("TextBox5").Text = "31.03.2024"
        Dim c5 = Feld(Of ComboBox)("ComboBox5")
        c5.SelectedIndex = name.Select(Function(n) c5.Items.IndexOf(n)).Max()
        Feld(Of TextBox)("TextBox15").Text = "A*"
        Feld(Of CheckBox)("CheckBox1").Checked = nicht
        Feld(Of Button)("Button4").PerformClick()
    End Sub

    <Theory, MemberData(NameOf(Fenster))>
    Public Sub Auswertung_mit_Filter_Summen_und_Formaten(fenster As String)
        Oeffnen(fenster)
        Dim zahl = New Dictionary(Of String, String) From {{"Form3", "aktBestand"}, {"Form9", "Menge"}, {"FormN1", "Sollbestand"}, {"FormN2", "Menge"}}(fenster)
        UI(Sub()
               Auswerten()
               Assert.Equal(strGlobalText(5, 40), Assert.Single(Meldungen))
               bZAMDemo = False
               Auswerten()
               Assert.Equal(2, Grid.Splits(0).Rows.Count)
               Assert.Equal("Standard", Grid.Columns(zahl).NumberFormat)
               Assert.Equal(Format(17.0, "#,0.00"), Grid.Columns(zahl).FooterText)
               Assert.True(Grid.ColumnFooters)
               Auswerten(nicht:=True)
               Assert.Equal(1, Grid.Splits(0).Rows.Count)
               Assert.Equal(Format(2.0, "Standard"), Grid.Columns(zahl).CellText(0))
               Assert.True(f.Enabled)
           End Sub)
        Assert.Single(Meldungen)
        Schliessen()
    End Sub

    <Theory, MemberData(NameOf(Fenster))>
    Public Sub Export_schreibt_Kopfzeile_und_Zeilen(fenster As String)
        Oeffnen(fenster)
        Dim datei = "", kopf = ""
        UI(Sub()
               bZAMDemo = False
               Auswerten()
               Klick("ExportToolStripMenuItem")
               datei = New Dictionary(Of String, String) From {{"Form3", strBestExport}, {"Form9", strBSExport}, {"FormN1", strBDatenExport}, {"FormN2", strWEExport}}(fenster)
               kopf = String.Join(";", Grid.Columns.Select(Function(c) c.Caption))
           End Sub)
        Dim z = File.ReadAllLines(strDataPfad & Path.GetFileName(datei.Replace("\", "/")), Text.Encoding.Default)
        Assert.Equal(3, z.Length)
        Assert.Equal(kopf, z(0))
        Assert.Matches("^10;.*;Apfel;|;Apfel;|;Aprikose;", z(1) & z(2))
        Assert.Empty(Meldungen.Skip(1))
        Schliessen()
    End Sub

    <Theory, MemberData(NameOf(Fenster))>
    Public Sub Druckvorschau_mit_Seitenkopf(fenster As String)
        Oeffnen(fenster)
        Dim kopf = New Dictionary(Of String, Integer) From {{"Form3", 21}, {"Form9", 41}, {"FormN1", 62}, {"FormN2", 63}}(fenster)
        UI(Sub()
               bZAMDemo = False
               Auswerten()
               Meldungen.Clear()
               Klick("DruckenToolStripMenuItem")
               Assert.StartsWith(strGlobalText(5, kopf) & " ", Grid.PrintInfo.PageHeader)
               Assert.EndsWith(strAuswahlText(5), Grid.PrintInfo.PageHeader)
           End Sub)
        Assert.StartsWith("Dialog:PrintPreviewDialog:", Assert.Single(Meldungen))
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
               Feld(Of ComboBox)("ComboBox5").SelectedIndex = 3
               Feld(Of ComboBox)("ComboBox6").SelectedIndex = 2
               Feld(Of TextBox)("TextBox1").Text = "Meine"
               Feld(Of Button)("Button8").PerformClick()
               Assert.Equal("Meine", Feld(Of ComboBox)("ComboBox6").Items(2))
               Feld(Of ComboBox)("ComboBox6").SelectedIndex = 0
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
               Menue(fenster)(haupt).PerformClick()
               f = Application.OpenForms.Cast(Of Form).Last(Function(o) o.GetType().Name = fenster)
               Assert.Equal("Meine", Feld(Of ComboBox)("ComboBox6").Items(2))
           End Sub)
        Assert.True(File.Exists(strVorlagenVerzeichnis & {"B", "E", "F", "G"}(Array.IndexOf({"Form3", "Form9", "FormN1", "FormN2"}, fenster)) & "Konfig2.ini"))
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
        Dim tabelle = New Dictionary(Of String, String) From {{"Form3", "Bestand"}, {"Form9", "Bestellungen"}, {"FormN1", "Bestandsdaten"}, {"FormN2", "WEWA"}}(fenster)
        Assert.Equal("Dialog:PrintPreviewDialog:" & tabelle, Assert.Single(Meldungen))
        Schliessen()
    End Sub

    ' Gruppiert nach Filiale, aufgeteilt nach Warengruppe (Summe aktBestand): eine Spalte je Warengruppe.
    <Fact>
    Public Sub Form3_Kreuztabelle_nach_Filiale_und_Warengruppe()
        Oeffnen("Form3")
        UI(Sub()
               bZAMDemo = False
               Feld(Of ComboBox)("ComboBox1").SelectedIndex = 1
               Feld(Of ComboBox)("ComboBox4").SelectedIndex = 4
               Feld(Of Button)("Button4").PerformClick()
               Dim t = Enumerable.Range(73, 6).Select(Function(i) strGlobalText(2, i))
               Assert.Equal({"Filiale"}.Concat(t).Concat({"WG0", "WG1"}), Grid.Columns.Select(Function(c) c.Caption))
               Assert.Equal("10 17,00  20 4,00 2,00 30  8,00", String.Join(" ", Enumerable.Range(0, 3).SelectMany(
                   Function(z) {0, 7, 8}.Select(Function(c) Grid.Columns(c).CellText(z)))))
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
               kopieren.PerformClick()
               Dim raster = Grid.Controls.OfType(Of DataGridView).First(Function(d) d.DataSource IsNot Nothing)
               raster.Rows(1).Cells(0).Selected = True
               raster.Rows(1).Cells(2).Selected = True
               kopieren.PerformClick()
               Assert.Equal("Filiale" & vbTab & "Bezeichnung" & vbTab & vbCrLf & "10" & vbTab & "Aprikose" & vbTab & vbCrLf, Clipboard.GetText())
           End Sub)
        Assert.Equal({strGlobalText(5, 40), strGlobalText(2, 56)}, Meldungen)
        Schliessen()
    End Sub

    ' Eine Eingabe in der Filterzeile filtert die Zeilen und blendet die Summen aus.
    <Fact>
    Public Sub Form3_Filterzeile_blendet_die_Summen_aus()
        Oeffnen("Form3")
        UI(Sub()
               bZAMDemo = False
               Auswerten()
               Dim filter = Grid.Controls.OfType(Of DataGridView).First(Function(d) d.Visible AndAlso d.DataSource Is Nothing AndAlso d.ColumnHeadersVisible)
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
               f.Activate()
               Feld(Of TextBox)("TextBox11").Text = "x"
               Feld(Of TextBox)("TextBox6").Text = "kein Datum"
               Feld(Of TextBox)("TextBox6").Focus()
               Feld(Of TextBox)("TextBox15").Focus()
               Feld(Of TextBox)("TextBox15").Text = "A*"
               Feld(Of TextBox)("TextBox9").Focus()
               Assert.Equal("", Feld(Of TextBox)("TextBox6").Text)
               Assert.Equal("x", Feld(Of TextBox)("TextBox11").Text)
           End Sub)
        Assert.Equal(strGlobalText(5, 57), Assert.Single(Meldungen))
        Schliessen()
    End Sub
End Class
