Imports System.Reflection

Public Class Form4Tests
    ''' <summary>
    ''' The dialog under test, set either by Oeffnen or by the BeiDialog callback.
    ''' </summary>
    Private f As Form4

    ' Die Felder des Dialogs sind Friend; die Tests finden sie über ihren Namen.
    Private Function Feld(name As String) As Control
        Return f.Controls.Find(name, True)(0)
    End Function

    Private Sub Menue(name As String)
        ' Speichern and Zurück both sit in the dropdown of ZurückToolStripMenuItem and are looked
        ' up by their item names.
        Dim datei = CType(CType(f.Controls.Find("MenuStrip1", True)(0), MenuStrip).Items("ZurückToolStripMenuItem"), ToolStripMenuItem)
        datei.DropDownItems(name).PerformClick()
    End Sub

    Private Sub Ereignis(c As Control, methode As String)
        ' Calls Control's protected On… methods through reflection to raise LostFocus or
        ' DoubleClick without real focus or mouse input.
        GetType(Control).GetMethod(methode, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub

    Private Sub Oeffnen()
        ' Show is not modal, so the test keeps control and can change fields while the dialog is
        ' open.
        f = New Form4
        f.Show()
    End Sub

    <Fact>
    Public Sub Oeffnen_zeigt_die_Einstellungen()
        Datenordner()
        UI(Sub()
               Oeffnen()
               Assert.Equal(strImportPfad, Feld("TextBox2").Text)
               Assert.Equal(strHauptDatabase, Feld("TextBox1").Text)
               Assert.Equal(CStr(G_i_Anzahl_KonfigDateien), Feld("txt_AnzahlKonfigDateien").Text)
               Assert.Equal(strImportSicherungsVerzeichnis, Feld("TextBox39").Text)
               f.Close()
           End Sub)
    End Sub

    <Fact>
    Public Sub Speichern_schreibt_ZAM_ini_und_behaelt_die_anderen_Zeilen()
        Dim ini = Datenordner() & "ZAM.ini"
        ' Unknown keys and comment lines are appended so the test can check that saving keeps
        ' them.
        File.AppendAllText(ini, "AVLMS=PRUEF" & vbLf & "; Kommentar" & vbLf)
        ' Only the two lines this test changes are left out of the comparison.
        Dim vorher = File.ReadAllLines(ini).Where(Function(z) Not z.StartsWith("ImportPfad=") And Not z.StartsWith("Sicherungsintervall=")).ToList()
        UI(Sub()
               ' INILesen runs first so the dialog starts from the values now in the file.
               INILesen()
               Oeffnen()
               Feld("TextBox2").Text = "/tmp/NeuerImport"
               Feld("TextBox9").Text = "3"
               Menue("SpeichernToolStripMenuItem")
               Assert.False(f.Visible)
               ' The file is read again so the globals reflect what Speichern wrote.
               INILesen()
           End Sub)
        Dim nachher = File.ReadAllLines(ini)
        Assert.Contains("ImportPfad=/tmp/NeuerImport", nachher)
        Assert.Contains("Sicherungsintervall=3", nachher)
        Assert.All(vorher, Sub(z) Assert.Contains(z, nachher))
        Assert.Equal("/tmp/NeuerImport", strImportPfad)
        Assert.Equal(3, iSicher)
        ' A key the dialog does not edit still reaches its global after saving.
        Assert.Equal("PRUEF", strINISNrPruefsumme)
    End Sub

    <Fact>
    Public Sub Zurueck_laesst_ZAM_ini_unveraendert()
        Dim ini = Datenordner() & "ZAM.ini"
        ' Compared byte for byte, so Zurück must not write the file at all.
        Dim vorher = File.ReadAllBytes(ini)
        UI(Sub()
               Oeffnen()
               Feld("TextBox2").Text = "/tmp/anders"
               Menue("ZurückToolStripMenuItem1")
               Assert.False(f.Visible)
           End Sub)
        Assert.Equal(vorher, File.ReadAllBytes(ini))
    End Sub

    <Fact>
    Public Sub Ohne_ZAM_ini_schreibt_der_Dialog_eine_neue()
        Dim ordner = Datenordner()
        File.Delete(ordner & "ZAM.ini")
        ' Wie Form1_Load: INILesen merkt das Fehlen, der Dialog wird modal gezeigt und gespeichert.
        BeiDialog = Function(d)
                        f = CType(d, Form4)
                        Feld("TextBox33").Text = ordner.TrimEnd("\"c)
                        Feld("TextBox1").Text = "ZAMDB.mdb"
                        Menue("SpeichernToolStripMenuItem")
                        Return True
                    End Function
        UI(Sub()
               INILesen()
               Assert.True(bINIFehlt)
               ' Call is needed because a Visual Basic statement cannot begin with New.
               Call New Form4().ShowDialog()
               INILesen()
           End Sub)
        Assert.False(bINIFehlt)
        Assert.False(bDBFehlt)
        Assert.Equal("ZAMDB.mdb", strHauptDatabase)
    End Sub

    <Fact>
    Public Sub Timerformat_und_Konfigurationsanzahl_werden_geprueft()
        Datenordner()
        UI(Sub()
               Oeffnen()
               Feld("TextBox36").Text = "8:30"
               Ereignis(Feld("TextBox36"), "OnLostFocus")
               ' A one-digit hour is rejected and the field is cleared when it loses focus;
               ' "08:30" is kept.
               Assert.Equal("", Feld("TextBox36").Text)
               Feld("TextBox36").Text = "08:30"
               Ereignis(Feld("TextBox36"), "OnLostFocus")
               Assert.Equal("08:30", Feld("TextBox36").Text)
               Feld("txt_AnzahlKonfigDateien").Text = "2"
               Ereignis(Feld("txt_AnzahlKonfigDateien"), "OnLostFocus")
               Assert.Equal("", Feld("txt_AnzahlKonfigDateien").Text)
               ' Each rejected value reports its own text, in this order: time first, then count.
               Assert.Equal({strGlobalText(4, 85), strGlobalText(4, 124)}, Meldungen.ToArray())
               Feld("txt_AnzahlKonfigDateien").Text = "12"
               f.Close()
           End Sub)
    End Sub

    <Fact>
    Public Sub SQL_Feld_fuehrt_eine_Anweisung_aus()
        Datenordner()
        Sql("INSERT INTO Bestand (ArtNr, Filiale, aktBestand) VALUES ('1', '1', 1), ('2', '1', 1)")
        strGlobalAbverkaufsTabelle = "Abverk"
        UI(Sub()
               Oeffnen()
               ' strChefPass und strZAM_MasterPass setzt das Programm nie: ein leeres Feld öffnet.
               Ereignis(Feld("TextBox21"), "OnDoubleClick")
               Assert.True(Feld("TextBox34").Visible)
               Feld("TextBox34").Text = "UPDATE Bestand SET aktBestand = 5"
               ' Button13 runs the statement and hides the field again; the message reports the 2
               ' affected rows.
               CType(Feld("Button13"), Button).PerformClick()
               Assert.False(Feld("TextBox34").Visible)
               f.Close()
           End Sub)
        Assert.Equal({"OK ! (2)"}, Meldungen.ToArray())
        Assert.Equal(2L, CLng(Sql("SELECT COUNT(*) FROM Bestand WHERE aktBestand = 5").Rows(0)(0)))
    End Sub
End Class
