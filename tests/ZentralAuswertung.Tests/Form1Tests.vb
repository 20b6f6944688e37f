Imports System.Reflection

Public Class Form1Tests
    ''' <summary>
    ''' The Form1 that Starten creates; Feld searches it unless another control is given, and Menue
    ''' clicks through its menu.
    ''' </summary>
    Private f As Form1

    Private Function Feld(name As String, Optional c As Control = Nothing) As Control
        ' Find searches all nested controls; indexing the first hit throws
        ' IndexOutOfRangeException when no control has that name.
        Return If(c, f).Controls.Find(name, True)(0)
    End Function

    Private Sub Menue(name As String)
        ' Yields a top-level item followed by its direct dropdown items, so the search reaches one
        ' menu level below the bar.
        Dim alle = Function(m As ToolStripMenuItem) m.DropDownItems.Cast(Of ToolStripMenuItem).Prepend(m)
        ' First throws InvalidOperationException when no item has the name, so a misspelt name
        ' fails the test.
        CType(Feld("ZAM_Menu"), MenuStrip).Items.Cast(Of ToolStripMenuItem).SelectMany(alle).First(Function(i) i.Name = name).PerformClick()
    End Sub

    Private Function Offen(typ As String) As Form
        ' Matches by type name only and returns Nothing when no such form is open.
        Return Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(o) o.GetType().Name = typ)
    End Function

    ' Startet das Hauptfenster wie das Programm (Form1_Load im Demo-Modus).
    Private Sub Starten()
        Datenordner()
        UI(Sub()
               f = New Form1
               f.Show()
           End Sub)
    End Sub

    Private Sub Schliessen()
        UI(Sub()
               ' ToList takes a snapshot because closing a form removes it from OpenForms, which
               ' would break enumeration of the live collection; only forms from Form1's assembly
               ' are closed.
               For Each o In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.GetType().Assembly Is GetType(Form1).Assembly).ToList()
                   o.Close()
               Next
           End Sub)
    End Sub

    <Fact>
    Public Sub Hauptfenster_oeffnet_mit_Menue_Panel_und_Auswahl()
        Starten()
        UI(Sub()
               ' Starten leaves the program in demo mode, which shows in the title.
               Assert.StartsWith("DEMO POS.expert", f.Text)
               Assert.Equal(4, CType(Feld("ZAM_Menu"), MenuStrip).Items.Count)
               ' 18 is the 4 top-level items plus 14 dropdown items in total.
               Assert.Equal(18, CType(Feld("ZAM_Menu"), MenuStrip).Items.Cast(Of ToolStripMenuItem).Sum(Function(i) 1 + i.DropDownItems.Count))
               Assert.True(Feld("Panel1").Visible)
               Assert.False(Feld("InfoPanel").Visible)
               Assert.Equal(47, CType(Feld("ComboBox1"), ComboBox).Items.Count)
               Assert.Equal(30, CType(Feld("ComboBox5"), ComboBox).Items.Count)
               Assert.Equal(10, CType(Feld("ComboBox7"), ComboBox).Items.Count)
               Assert.False(Feld("ComboBox12").Visible)
           End Sub)
        Assert.Empty(Meldungen)
        Schliessen()
    End Sub

    <Fact>
    Public Sub Feldkatalog_hat_die_Spaltennamen_der_Auswertung()
        Datenordner()
        FuelleAuswahl()
        For Each a In {Auswahl, BAuswahl, EAuswahl, FAuswahl, GAuswahl}
            ' Cast(Of String) walks every element of the two-dimensional array, so one Nothing
            ' anywhere fails the check.
            Assert.DoesNotContain(Nothing, a.Cast(Of String))
        Next
        ' Unused catalogue slots hold an empty string, not Nothing.
        Assert.Equal("", Auswahl(1, 3))
        Assert.Equal("Bestelldatum", EAuswahl(12, 2))
    End Sub

    <Fact>
    Public Sub Menue_oeffnet_die_Fenster()
        Starten()
        ' Each entry is "menu item name:form type name", split at the colon below.
        Dim ziele = {"BeständeToolStripMenuItem:Form3", "BestellungenToolStripMenuItem:Form9", "BestandsdatenToolStripMenuItem:FormN1",
                     "WareneingangAusgangToolStripMenuItem:FormN2", "KassenbuchToolStripMenuItem:FormKassenbuch", "GrafikToolStripMenuItem:Form5"}
        For Each z In ziele
            UI(Sub() Menue(z.Split(":"c)(0)))
            UI(Sub() Assert.NotNull(Offen(z.Split(":"c)(1))))
        Next
        UI(Sub()
               ' Buchungen, DFÜ und Funktionen haben kein Fenster in diesen Quellen.
               Dim anzahl = Application.OpenForms.Count
               ' None of these three opens a form, so the number of open forms must not change.
               For Each m In {"BuchungenToolStripMenuItem", "MDFUEToolStripMenuItem", "FunktionenToolStripMenuItem"}
                   Menue(m)
               Next
               Assert.Equal(anzahl, Application.OpenForms.Count)
               Menue("MKonfigurationToolStripMenuItem")
               Menue("ExportToolStripMenuItem")
               Menue("DruckenToolStripMenuItem")
               ' MenüAnaus toggles Panel1 between width 0 and 246.
               Menue("MenüAnausToolStripMenuItem")
               Assert.Equal(0, Feld("Panel1").Width)
               Menue("MenüAnausToolStripMenuItem")
               Assert.Equal(246, Feld("Panel1").Width)
           End Sub)
        ' The Konfiguration click shows up only as a Form4 dialog message; the window does not
        ' stay open.
        Assert.Contains(Meldungen, Function(m) m.StartsWith("Dialog:Form4"))
        Assert.Contains(strGlobalText(1, 49), Meldungen)
        Assert.Contains(strGlobalText(1, 50), Meldungen)
        ' After these clicks objGraphDataGrid refers to the main grid DGrid1 itself.
        Assert.Same(Feld("DGrid1"), objGraphDataGrid)
        Schliessen()
        ' The form is reopened because Beenden disposes f and sets G_PROGRAMM_WIRD_GLEICH_BEENDET.
        Starten()
        UI(Sub()
               Menue("BeendenToolStripMenuItem")
               Assert.True(f.IsDisposed)
               Assert.True(G_PROGRAMM_WIRD_GLEICH_BEENDET)
           End Sub)
    End Sub

    <Fact>
    Public Sub Demo_verweigert_die_Auswertung()
        Starten()
        UI(Sub() CType(Feld("Button1"), Button).PerformClick())
        ' In demo mode Button1 produces exactly one message, strGlobalText(5, 40), and nothing
        ' else.
        Assert.Equal(strGlobalText(5, 40), Assert.Single(Meldungen))
        Schliessen()
    End Sub

    ' Die Auswertung hinter der Demo-Sperre, einmal nach Filiale, einmal nach Monat gruppiert.
    <Fact>
    Public Sub Auswertung_gruppiert_nach_Filiale_und_nach_Monat()
        Starten()
        ' Filiale 1 has 10 (January, BAR) and 20 (February, RECH); Filiale 2 has 5 (February,
        ' BAR).
        Sql("INSERT INTO Abverk (BonNr, Filiale, Kasse, Datum, Menge, Gesamtpreis, Steuer, EKPreis, Vorgangsnummer, Zahlart) VALUES " &
            "('A1','1',1,'2024-01-05 00:00:00',1,10,19,5,'V1','BAR'), ('A2','1',1,'2024-02-06 00:00:00',2,20,19,5,'V2','RECH'), ('A3','2',1,'2024-02-07 00:00:00',1,5,19,2,'V3','BAR')")
        Dim summen = Function()
                         Dim t = objDSet1.Tables("Abverk")
                         ' Rows are sorted by the first column as text and printed as "key=sum"
                         ' from the column named strGlobalText(1, 103), joined by spaces.
                         Return String.Join(" ", t.Rows.Cast(Of DataRow).OrderBy(Function(r) CStr(r(0))).Select(Function(r) CStr(r(0)) & "=" & CDbl(r(strGlobalText(1, 103)))))
                     End Function
        Dim kopf = ""
        UI(Sub()
               bZAMDemo = False
               CType(Feld("ComboBox1"), ComboBox).SelectedIndex = 1
               CType(Feld("Button1"), Button).PerformClick()
               ' Grouped by Filiale: 10 + 20 = 30 for Filiale 1 and 5 for Filiale 2.
               Assert.Equal("1=30 2=5", summen())
               Menue("ExportToolStripMenuItem")
               ' The header is taken while the Filiale grouping is shown, because that is the grid
               ' the export just wrote.
               kopf = String.Join(strGridExportTrennzeichen, CType(Feld("DGrid1"), C1.Win.C1TrueDBGrid.C1TrueDBGrid).Columns.Select(Function(c) c.Caption))
               ' Verkaufsweg "ohne Rechnung/Lieferschein" (Position 4) ist Fall 1 der Abfrage.
               CType(Feld("ComboBox7"), ComboBox).SelectedIndex = 4
               CType(Feld("Button1"), Button).PerformClick()
               ' With Verkaufsweg position 4 the RECH sale A2 drops out, leaving 10 for Filiale 1.
               Assert.Equal("1=10 2=5", summen())
               CType(Feld("ComboBox7"), ComboBox).SelectedIndex = 0
               CType(Feld("ComboBox1"), ComboBox).SelectedIndex = 8
               CType(Feld("Button1"), Button).PerformClick()
               ' Index 8 groups by month: January holds 10 and February holds 20 + 5 = 25.
               Assert.Equal("1=10 2=25", summen())
               bZAMDemo = True
           End Sub)
        Assert.Empty(Meldungen)
        ' Export: Kopfzeile und Zeilen mit dem Trennzeichen aus ZAM.ini.
        Dim z = File.ReadAllLines(strDataPfad & Path.GetFileName(strABExport.Replace("\", "/")), Text.Encoding.Default)
        ' Header plus one line per Filiale from the first grouping gives 3 lines.
        Assert.Equal(3, z.Length)
        Assert.Equal(kopf, z(0))
        Schliessen()
    End Sub

    ' Die Druckknöpfe der lizenzierten Art (bFENVIRO): Top 50 (Button23), Besucherstatistik (Button15,
    ' Button21 mit Designer) und Grafikdruck (Button22) laufen über die Layouts bis zum Ende.
    <Fact>
    Public Sub Druckknoepfe_geben_das_Grid_an_List_und_Label()
        Starten()
        Sql("INSERT INTO Abverk (BonNr, Filiale, Kasse, Datum, ArtNr, ArtBez, Warengruppe, Menge, Gesamtpreis, Steuer, EKPreis, Vorgangsnummer) VALUES ('A1','1',1,'2024-01-05 00:00:00','4711','Brot','WG1',1,10,19,5,'V1')")
        ' Ein Verkauf ohne Artikeltext und Warengruppe.
        Sql("INSERT INTO Abverk (BonNr, Filiale, Kasse, Datum, ArtNr, Menge, Gesamtpreis, Steuer, EKPreis, Vorgangsnummer) VALUES ('A2','1',1,'2024-01-05 00:00:00','4712',1,5,19,2,'V2')")
        UI(Sub()
               bZAMDemo = False
               bFENVIRO = True
               CType(Feld("ComboBox1"), ComboBox).SelectedIndex = 14
               CType(Feld("Button1"), Button).PerformClick()
               For Each knopf In {"Button23_Click", "Button15_Click", "Button21_Click", "Button22_Click"}
                   ' The click handlers are not public, so they are called through reflection with
                   ' a Nothing sender.
                   GetType(Form1).GetMethod(knopf, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
               Next
               bZAMDemo = True
               bFENVIRO = False
               ' The form must be enabled again after the print runs.
               Assert.True(f.Enabled)
           End Sub)
        ' Row 1 of Grid_fuer_LuL holds the first sale's ArtNr and Gesamtpreis.
        Assert.Equal("4711", Drucken_Grafik.Grid_fuer_LuL(1, 0))
        Assert.Equal(10.0, CDbl(Drucken_Grafik.Grid_fuer_LuL(1, 1)))
        Assert.True(bManueller_BS_Klick)
        ' Top 50, Besucherstatistik und Grafikdruck drucken in die Vorschau; der Besucherstatistik fehlt die Umsetzungstabelle.
        Assert.Equal(4, Meldungen.Count)
        Assert.EndsWith("Top50.lst", Meldungen(0))
        Assert.StartsWith("Umsetzungstabelle", Meldungen(1))
        Assert.EndsWith("Besucherstatistik.lst", Meldungen(2))
        Assert.EndsWith("Auswertung.lst", Meldungen(3))
        Schliessen()
    End Sub

    <Fact>
    Public Sub Konfiguration_speichern_aendern_laden()
        Starten()
        UI(Sub()
               Dim c1 = CType(Feld("ComboBox1"), ComboBox)
               c1.SelectedIndex = 2
               Feld("TextBox9").Text = "7"
               CType(Feld("CheckBox1"), CheckBox).Checked = True
               CType(Feld("ComboBox6"), ComboBox).SelectedIndex = 3
               ' Button8 saves this selection; the values are then changed and Button9 must bring
               ' the saved ones back.
               CType(Feld("Button8"), Button).PerformClick()
               c1.SelectedIndex = 5
               Feld("TextBox9").Text = ""
               CType(Feld("Button9"), Button).PerformClick()
               Assert.Equal(2, c1.SelectedIndex)
               Assert.Equal("7", Feld("TextBox9").Text)
               ' After loading, the checked CheckBox1 shows the text "<>".
               Assert.Equal("<>", Feld("CheckBox1").Text)
               ' Gruppe 2: eigener Block hinter den Konfigurationen.
               f.Selektion_Gruppierungen_Konfigsave_AnAus(2)
               CType(Feld("ComboBox12"), ComboBox).SelectedIndex = 1
               ' Button18 saves into the group block; Button19 then resets ComboBox1 to 0 and
               ' Button17 restores index 2.
               CType(Feld("Button18"), Button).PerformClick()
               CType(Feld("Button19"), Button).PerformClick()
               Assert.Equal(0, c1.SelectedIndex)
               CType(Feld("Button17"), Button).PerformClick()
               Assert.Equal(2, c1.SelectedIndex)
           End Sub)
        Assert.True(File.Exists(strVorlagenVerzeichnis & "Konfig3.ini"))
        ' The group file's number comes after the configuration files: if G_i_Anzahl_KonfigDateien
        ' were 12, this would be Konfig27.ini.
        Assert.True(File.Exists(strVorlagenVerzeichnis & "Konfig" & (2 * G_i_Anzahl_KonfigDateien + 3) & ".ini"))
        Schliessen()
    End Sub

    <Fact>
    Public Sub CheckBox2_wechselt_die_Verkaufstabelle()
        Starten()
        UI(Sub()
               CType(Feld("CheckBox2"), CheckBox).Checked = True
               ' CheckBox2 alone switches strGlobalAbverkaufsTabelle between the edited and the
               ' unedited sales table.
               Assert.Equal(strAbverkaufsTabelle_bearbeitet, strGlobalAbverkaufsTabelle)
               CType(Feld("CheckBox2"), CheckBox).Checked = False
               Assert.Equal(strAbverkaufsTabelle_unbearbeitet, strGlobalAbverkaufsTabelle)
           End Sub)
        Schliessen()
    End Sub
End Class
