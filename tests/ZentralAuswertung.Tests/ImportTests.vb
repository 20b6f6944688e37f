Imports System.Reflection

' Import der Kassendateien (Start, Timer3) und SAP-Export.
Public Class ImportTests
    ''' <summary>
    ''' The main window of the current test; Starten creates it on the window thread and Schliessen
    ''' closes it there, so every test using it must call both.
    ''' </summary>
    Private f As Form1
    ''' <summary>
    ''' Program folder returned by Datenordner, ending in a backslash; Datei and SapOrdner build
    ''' their paths from it.
    ''' </summary>
    Private ordner As String

    ' Kleine Dateien nach den Formaten A (Abverk), D (Buchungen, eine Zeile mit falscher KaBuNr), E und F.
    Private Const ZeilenA As String = "12;3;4711;Anna;05.03.2016;10:15:30;A100;Brot;2;1,50;0;3,00;BAR;WG1;7;K1;;;;1;0,80;0,80;;;;L01" & vbLf &
                                "12;3;4711;Anna;05.03.2016;10:15:30;B200;Milch;1;0,99;0;0,99;BAR;WG2;7;;;;;2;0,50;0,50;;;;L01" & vbLf &
                                "12;3;4712;Anna;05.03.2016;10:16:00;A100;Brot;1;1,50;0;1,50;LIEF;WG1;7;K1;;;;1;0,80;0,80;;;;L01;D9;;;;0"
    ''' <summary>
    ''' The test at the start expects the second row here to land in Buchung1.txt.err with the text
    ''' beginning "X1: ", while only the first row reaches Buchungen.
    ''' </summary>
    Private Const ZeilenD As String = "12;3;1001;05.03.2016;Anna;19;50,00;0;4;B77;Bareinzahlung;;L01;;V1;1600;8400" & vbLf &
                                "12;3;X1;05.03.2016;Anna;19;50,00;0;4;B78;Kaputt;;L01"
    Private Const ZeilenE As String = "12;L01;D1;A100;Brot;Empf;LF;Lieferant 1;BST-1;1;10;0,80;ST;LA100;05.03.2016;09:00:00;P1"
    Private Const ZeilenF As String = "12;3;A100;05.03.2016;10;0;05.03.2016;Wareneingang;1;0,80;Brot;Lieferant 1;L01;D1;BST-1;1;P1;1"

    ''' <summary>
    ''' Appends a line feed so the last row ends like the others; the file goes into the Import
    ''' subfolder that Datenordner has just emptied.
    ''' </summary>
    Private Sub Datei(name As String, inhalt As String)
        File.WriteAllText(ordner & "Import/" & name, inhalt & vbLf)
    End Sub

    ''' <summary>
    ''' tabelle is pasted straight into the SQL, so a WHERE clause can follow the table name, as the
    ''' Kassenbuch test does.
    ''' </summary>
    Private Function Anzahl(tabelle As String) As Long
        Return CLng(Sql("SELECT count(*) FROM " & tabelle).Rows(0)(0))
    End Function

    ' Ein leerer Ordner SAP für die vier Exportdateien.
    Private Function SapOrdner() As String
        Dim sap = ordner & "SAP\"
        ' Deleting earlier exports first means the file counts taken after an export see only that
        ' run's files.
        If Directory.Exists(sap) Then Directory.Delete(sap, True)
        Directory.CreateDirectory(sap)
        ' Points the four global export paths into the new folder, so the export writes there
        ' instead of to the configured targets.
        strSAPABExport = sap & "Abverkauf.txt" : strSAPBUExport = sap & "Buchung.txt"
        strSAPBSExport = sap & "Bestell.csv" : strSAPWEExport = sap & "WarenE.txt"
        Return sap
    End Function

    ' Startet das Hauptfenster wie das Programm; vorher liegen die Dateien im Importordner.
    Private Sub Starten(Optional dateien As Action = Nothing, Optional ini As String = "")
        ' Resets the folder, the messages and the settings before anything else, so each test
        ' starts from fresh files.
        ordner = Datenordner()
        ' Appended lines come after the copied settings of ZAM.ini.
        File.AppendAllText(ordner & "ZAM.ini", ini)
        ' The files must already be there before Form1 is created, because starting the window
        ' imports them.
        If dateien IsNot Nothing Then dateien()
        UI(Sub()
               f = New Form1
               f.Show()
           End Sub)
    End Sub

    Private Sub Schliessen()
        UI(Sub() f.Close())
    End Sub

    <Fact>
    Public Sub Start_liest_Dateien_ein_Fehlerzeile_in_Fehlerdatei()
        Starten(Sub()
                    Datei("Abverk1.txt", ZeilenA)
                    Datei("Buchung1.txt", ZeilenD)
                End Sub)
        ' All three A rows are imported.
        Assert.Equal(3, Anzahl("Abverk"))
        Assert.Equal(1, Anzahl("Buchungen"))
        Assert.StartsWith(strGlobalText(1, 197) & " 2 " & strGlobalText(1, 198), Assert.Single(Meldungen))
        ' The error file may begin with a byte order mark, which is stripped before comparing.
        Assert.StartsWith("X1: ", File.ReadAllText(ordner & "Import/Buchung1.txt.err").TrimStart(ChrW(&HFEFF)))
        ' Übrig bleiben Fehler- und Restdatei; die Kopien der Eingaben liegen in der Importsicherung.
        Assert.Equal(2, Directory.GetFiles(ordner & "Import").Length)
        Assert.Equal(2, Directory.GetFiles(strSicherungsPfad).Length)
        ' Gesamtpreis is the twelfth field of the A rows: 3,00 + 0,99 + 1,50 = 5,49, compared to
        ' two decimal places.
        Assert.Equal(5.49, CDbl(Sql("SELECT sum(Gesamtpreis) FROM Abverk WHERE Filiale = '12'").Rows(0)(0)), 2)
        Schliessen()
    End Sub

    <Fact>
    Public Sub Dieselben_Dateien_nochmal_ersetzen_ohne_Doppel()
        Starten()
        ' The second round reads the same names and contents again.
        For i = 1 To 2
            Datei("Abverk1.txt", ZeilenA)
            Datei("Buchung1.txt", ZeilenD)
            UI(Sub()
                           Assert.Equal(1, f.DateienEinlesen("A", True))
                           Assert.Equal(1, f.DateienEinlesen("D", True))
                       End Sub)
        Next
        ' The counts after two rounds equal those after one, so reading again replaces the rows
        ' instead of adding them.
        Assert.Equal(3, Anzahl("Abverk"))
        Assert.Equal(1, Anzahl("Buchungen"))
        Schliessen()
    End Sub

    ' Ein Kassenbuch im alten Format (Kopf: Auswertungsdatum, -zeit, Monat, Jahr, Filiale, Kasse) ersetzt die
    ' ältere Auswertung desselben Monats; deren exportierte Buchungen kommen vorher nach Kassenbuecher_Del.
    <Fact>
    Public Sub Kassenbuch_ersetzt_den_Monat_und_sichert_die_exportierten_Buchungen()
        Starten()
        ' Two evaluations of the same month (header: month 3, year 2016, branch 12, register 3)
        ' that differ only in the evaluation time.
        For Each zeit In {"10:00:00", "11:00:00"}
            Datei("Kassenbuch1.txt", "05.03.2016;" & zeit & ";3;2016;12;3" & vbLf & "05.03.2016;3;Einzahlung;B1;1000;1600;50,00;0;19;7,98;;Bem")
            UI(Sub() Assert.Equal(1, f.DateienEinlesen("C", True)))
            ' Marks every row as exported, so the second round must back up the rows it replaces.
            Sql("UPDATE Kassenbuecher SET Export = 1")
        Next
        Assert.Equal(1, Anzahl("Kassenbuecher WHERE AuswertungsZeit LIKE '%11:00:00'"))
        ' The single backed-up row is expected with Einnahmen of -50.0 for the 50,00 booking.
        Assert.Equal(-50.0, CDbl(Sql("SELECT Einnahmen FROM Kassenbuecher_Del").Rows.Cast(Of DataRow).Single()(0)))
        Assert.Empty(Meldungen)
        Schliessen()
    End Sub

    <Fact>
    Public Sub Timer_liest_ein_und_schreibt_beide_Protokolle()
        ' The start time is one minute ago but never before midnight: at 00:00:30 the expression
        ' yields Today, so the setting reads 00:00 and stays on the current day. The second
        ' setting turns on the control file checked further down.
        Starten(, "IETimer=" & Format(If(Now.AddMinutes(-1) < Today, Today, Now.AddMinutes(-1)), "HH:mm") & vbLf & "IETImportKontrollDatei=1" & vbLf)
        Datei("Abverk1.txt", ZeilenA)
        ' The start time as read from the settings, kept so it can be restored after it is moved
        ' into the future.
        Dim start = G_IMPORTEXPORT_TIMER_START
        UI(Sub()
               ' Timer3_Tick is not public, so it is called through reflection with no sender.
               Dim tick = Sub() f.GetType().GetMethod("Timer3_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
               ' Vor der Startzeit tut der Tick nichts.
               G_IMPORTEXPORT_TIMER_START = CStr(Now.AddHours(1))
               tick()
               Assert.Equal(0, Anzahl("Abverk"))
               G_IMPORTEXPORT_TIMER_START = start
               tick()
               ' A run moves the next start exactly one day forward.
               Assert.Equal(CDate(start).AddDays(1), CDate(G_IMPORTEXPORT_TIMER_START))
           End Sub)
        Assert.Equal(3, Anzahl("Abverk"))
        For Each log In {"TimerImportGesamt.log", "AktuellerTimerImport.log"}
            Assert.Contains("Abverk1.txt: ---OK", File.ReadAllText(strSicherungsPfad & "/Protokol/" & log))
        Next
        ' The name is built with backslashes, which are replaced before the existence check.
        Assert.True(File.Exists(strImportKontrollDateiName.Replace("\", "/")))
        Assert.Empty(Meldungen)
        Schliessen()
    End Sub

    ' Die Art mit FiBu-Export (bFENVIRO) exportiert im Timerlauf nach dem Import, ohne Meldung, ins Protokoll.
    <Fact>
    Public Sub Timer_exportiert_bei_der_FiBu_Art()
        ' 00:00 is already past at any time of day, so the tick runs at once.
        Starten(, "IETimer=00:00" & vbLf)
        Datei("Abverk1.txt", ZeilenA)
        Dim sap = SapOrdner()
        UI(Sub()
               ' The flag is set only around the tick and reset, so later tests see the default.
               bFENVIRO = True
               f.GetType().GetMethod("Timer3_Tick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, {Nothing, EventArgs.Empty})
               bFENVIRO = False
           End Sub)
        Assert.NotEmpty(Directory.GetFiles(sap, "Abverkauf*"))
        ' IS NOT 1 also counts rows whose Export is NULL, so zero means every Abverk row is marked
        ' as exported.
        Assert.Equal(0L, CLng(Sql("SELECT count(*) FROM Abverk WHERE Export IS NOT 1").Rows(0)(0)))
        ' In a timer run the export result goes into the protocol, which is why no message is
        ' expected.
        Assert.Contains(strGlobalText(1, 210), File.ReadAllText(strSicherungsPfad & "/Protokol/AktuellerTimerImport.log"))
        Assert.Empty(Meldungen)
        Schliessen()
    End Sub

    <Fact>
    Public Sub SAP_Export_schreibt_vier_Dateien_und_nichts_doppelt()
        Starten(Sub()
                    Datei("Abverk1.txt", ZeilenA)
                    Datei("Buchung1.txt", ZeilenD)
                    Datei("Bestell1.txt", ZeilenE)
                    Datei("WEWA1.txt", ZeilenF)
                End Sub)
        ' Eine Buchung zu 16 %, für den es in der Steuertabelle keinen Schlüssel gibt, nach einer zu 19 %.
        Sql("INSERT INTO Buchungen (Filiale, Kasse, Datum, KaBuNr, Steuersatz, BarBetrag, UnBarBetrag, iStatus1, Vorfallcode) VALUES ('12',3,'2016-03-05 00:00:00',1002,16,20,0,0,'V2')")
        Dim sap = SapOrdner()
        ' Clears the messages from the start import, so only those of the two export clicks are
        ' compared.
        Meldungen.Clear()
        UI(Sub()
               bFENVIRO = True
               Dim m = CType(f.Controls.Find("ZAM_Menu", True)(0), MenuStrip)
               Dim fibu = CType(m.Items("FunktionenToolStripMenuItem"), ToolStripMenuItem).DropDownItems("MFiBuExportToolStripMenuItem")
               fibu.PerformClick()
               Assert.Equal(4, Directory.GetFiles(sap).Length)
               ' A second click has nothing left to export, so the folder still holds four files.
               fibu.PerformClick()
               bFENVIRO = False
           End Sub)
        Assert.Equal(4, Directory.GetFiles(sap).Length)
        Assert.Equal({strGlobalText(1, 210) & vbCr, strGlobalText(1, 211) & vbCr}, Meldungen)
        ' The parts of this token match the payment type, branch and receipt number of the third A
        ' row.
        Assert.Contains("LIEF_12-4712_1;", File.ReadAllText(Directory.GetFiles(sap, "Abverkauf*")(0)))
        Dim buchungen = File.ReadAllLines(Directory.GetFiles(sap, "Buchung*")(0))
        ' Exactly two lines are expected to have a second field, with fifth fields 1 and 0 in that
        ' order.
        Assert.Equal({"1", "0"}, buchungen.Where(Function(z) z.Split(";"c)(1) <> "").Select(Function(z) z.Split(";"c)(4)))
        For Each t In {"Abverk", "Buchungen", "Bestellungen", "WEWA"}
            Assert.Equal(0, CLng(Sql("SELECT count(*) FROM " & t & " WHERE Export IS NOT 1").Rows(0)(0)))
        Next
        Schliessen()
    End Sub
End Class
