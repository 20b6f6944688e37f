Imports System.Reflection

' Die Auswertungsfenster Form3 (Bestand), Form9 (Bestellungen), FormN1 (Bestandsdaten), FormN2 (WEWA),
' das Kassenbuch-Journal Form15 und die Grafik Form5, geöffnet wie im Programm über Form1s Menü.
Public Class AuswertungsfensterTests
    Private f As Form

    ' Menüpunkt in Form1, Tabelle, Feld für Filiale/Lagerort, Textfeld, Zahlfeld, Datumsfeld, Seitenkopf (5,n)
    Public Shared ReadOnly Fenster As New TheoryData(Of String) From {"Form3", "Form9", "FormN1", "FormN2"}
    Private Shared ReadOnly Menue As New Dictionary(Of String, String) From {
        {"Form3", "BeständeToolStripMenuItem"}, {"Form9", "BestellungenToolStripMenuItem"},
        {"FormN1", "BestandsdatenToolStripMenuItem"}, {"FormN2", "WareneingangAusgangToolStripMenuItem"}}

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
    Private Sub Oeffnen(fenster As String, Optional iniZeile As String = "")
        Datenordner()
        If iniZeile <> "" Then File.AppendAllText(strDataPfad & "ZAM.ini", iniZeile & vbCrLf)
        Testdaten()
        UI(Sub()
               Dim h As New Form1
               h.Show()
               CType(h.Controls.Find("ZAM_Menu", True)(0), MenuStrip).Items.Find(Menue(fenster), True)(0).PerformClick()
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
        Feld(Of MenuStrip)("MenuStrip1").Items.Find(menuepunkt, True)(0).PerformClick()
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
End Class
