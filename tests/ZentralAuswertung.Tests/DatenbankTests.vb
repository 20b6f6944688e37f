' Datenbank über den OleDb-Ersatz (SQLite): Jet-SQL des Programms, DatenSammler, Sicherung und Komprimieren.
Public Class DatenbankTests

    ' Drei Verkaufszeilen: Filialen 10 und 20, Kassen 1 und 2, drei Tage.
    Private Sub Abverkauf()
        Datenordner()
        Sql("INSERT INTO Abverk (BonNr, Filiale, Kasse, Datum, Uhrzeit, Gesamtpreis, Menge, Steuer, Vorgangsnummer) VALUES " &
            "('10-1_1','10',1,'2016-03-05 00:00:00','2016-03-05 09:30:00',10,1,19,'10-1')," &
            "('10-2_1','10',2,'2016-03-06 00:00:00','2016-03-06 11:00:00',20,2,19,'10-2')," &
            "('20-1_1','20',1,'2016-03-07 00:00:00','2016-03-07 15:00:00',30,3,7,'20-1')")
    End Sub

    ' Der Weg der Hauptauswertung: DatenBereitstellen öffnet, DatenFuellen füllt objDSet1.
    Private Function Abfrage(sql As String) As DataTable
        ' Both calls must return True and run in this order: the connection is prepared first,
        ' then the SELECT fills objDSet1, and the helper reads its result back from there under
        ' the table name "Abverk".
        Assert.True(DatenBereitstellen(strHauptServer, strHauptDatabase, 1))
        Assert.True(DatenFuellen(sql, "Abverk", 1))
        Return objDSet1.Tables("Abverk")
    End Function

    <Fact>
    Public Sub Datums_und_Zeitliterale_wie_Jet()
        Abverkauf()
        ' Datum holds midnight values, so the inclusive range 5–6 March takes 10-1_1 and 10-2_1
        ' and leaves out 20-1_1 on the 7th, giving 2.
        Dim t = Abfrage("SELECT BonNr FROM Abverk WHERE datum >= " & strSQLDatum(#3/5/2016#) & " and datum <= " & strSQLDatum(#3/6/2016#))
        Assert.Equal(2, t.Rows.Count)
        ' The lower bound after 5 March 10:00 drops 10-1_1 at 09:30; for 10-2_1 at 11:00 on 6
        ' March to pass, the bound built with argument 2 must reach at least that time of day,
        ' while 20-1_1 on the 7th stays outside.
        t = Abfrage("SELECT BonNr FROM Abverk WHERE Uhrzeit <= " & strSQLDatumZeit(#3/6/2016#, 2) & " and Uhrzeit > " & strSQLDatumZeit(#3/5/2016 10:00:00 AM#, 1))
        Assert.Equal("10-2_1", t.Rows.Cast(Of DataRow).Single()("BonNr"))
        ' Only the time of day decides here: 11:00 and 15:00 lie after 10:00 and 09:30 does not,
        ' although the three rows carry different dates.
        t = Abfrage("SELECT BonNr, Uhrzeit FROM Abverk WHERE Uhrzeit > " & strSQLZeit(#10:00:00 AM#) & " ORDER BY BonNr")
        Assert.Equal({"10-2_1", "20-1_1"}, t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("BonNr"))))
        ' Uhrzeit comes back as a full DateTime, date included, not as a bare time or string.
        Assert.Equal(#3/7/2016 3:00:00 PM#, t.Rows(1)("Uhrzeit"))
    End Sub

    <Fact>
    Public Sub Delete_Stern_ueber_Fill_und_last()
        Abverkauf()
        ' Both bookings share Datum, Filiale and iStatus1, so the GROUP BY below folds them into a
        ' single row.
        Sql("INSERT INTO Buchungen (Filiale, KaBuNr, Datum, iStatus1, Vorfallcode, BarBetrag) VALUES " &
            "('10',1,'2016-03-05 00:00:00',0,'A',5),('10',2,'2016-03-05 00:00:00',0,'B',7)")
        ' Jet's last() and isnull() must work; Export is never set, so isnull matches both rows;
        ' last gives the second value 'B' and the sum is 5 + 7 = 12.
        Assert.True(NeueDBVerbindung("Buchungen", "SELECT Filiale, last(Vorfallcode) as Vorfallcode, sum(BarBetrag) as Barsumme FROM Buchungen WHERE (Export = 0 OR isnull(Export)) GROUP BY Datum, Filiale, iStatus1"))
        Assert.Equal({"10", "B", "12"}, objDSet2.Tables("Buchungen").Rows(0).ItemArray.Select(Function(x) CStr(x)))
        ' Jet's "DELETE *" form with '_' wildcards: '10-__1' matches 10-1_1 and 10-2_1 but not
        ' 20-1_1, so one row remains.
        Assert.True(NeueDBVerbindung("Abverk", "DELETE * FROM Abverk WHERE BonNr LIKE '10-__1'"))
        ' After a statement that returns no rows, objDSet2 holds no table, not even the Buchungen
        ' table from the previous call.
        Assert.Equal(0, objDSet2.Tables.Count)
        Assert.Equal(1, Sql("SELECT * FROM Abverk").Rows.Count)
    End Sub

    <Fact>
    Public Sub DatenSammler_fuellt_Grid_und_aendert()
        Abverkauf()
        Dim grid As New DataGrid
        ' Anzahlberechnen = True is what makes AnzahlDS hold the row count; ucase and isnull are
        ' Jet functions the query relies on.
        Dim ds As New Datenzugriff.DatenSammler With {.Datenbank = strHauptdatenbank, .Tabelle = "Abverk", .AnzeigeObj = grid, .Anzahlberechnen = True,
            .SQLVerbindung = "SELECT * FROM Abverk WHERE ucase(filiale) = '10' and not isnull(Kasse)"}
        Assert.True(ds.Verbinden())
        ' Only the two sales of Filiale 10 have a Kasse, giving 2.
        Assert.Equal(2, ds.AnzahlDS)
        Assert.Equal("Abverk", grid.DataMember)
        ' The same Verbinden call also runs UPDATE and DELETE; #03/06/2016# is month/day, so
        ' 10-2_1 gets Menge 9, and the DELETE removes both Kasse 1 rows.
        For Each befehl In {"UPDATE Abverk SET Menge = 9 WHERE Datum = #03/06/2016#", "DELETE FROM Abverk WHERE Kasse = 1"}
            ds.SQLVerbindung = befehl
            ds.Verbinden()
            Assert.False(ds.bDatFehler, befehl)
        Next
        Dim rest = Sql("SELECT BonNr, Menge FROM Abverk").Rows.Cast(Of DataRow).Single()
        Assert.Equal({"10-2_1", "9"}, rest.ItemArray.Select(Function(x) CStr(x)))
        ' Eine neue Zeile und das Löschen der geladenen Zeilen kommen in der Datenbank an.
        ds.SQLVerbindung = "SELECT BonNr, Filiale FROM Abverk"
        ' The table is reloaded with exactly BonNr and Filiale so that the two values given to
        ' NeueZeile fill those columns in that order.
        ds.Verbinden()
        ds.NeueZeile({"30-1_1", "30"})
        ' The new row reaches the database only through AdapUpdate, bringing the count to 2.
        ds.AdapUpdate()
        Assert.Equal(2, Sql("SELECT * FROM Abverk").Rows.Count)
        ' Verbinden loads both rows again; Loeschen then removes every loaded row, leaving the
        ' table empty.
        ds.Verbinden()
        ds.Loeschen()
        Assert.Equal(0, Sql("SELECT * FROM Abverk").Rows.Count)
        Assert.Empty(Meldungen)
    End Sub

    <Fact>
    Public Sub Komprimieren_zweimal_laesst_Datenbank_und_Sicherung()
        Abverkauf()
        strSicherungsPfad = strImportSicherungsVerzeichnis
        ' Expected backup file: strDBSicherungsPfad when it is set, otherwise the database path
        ' plus "." and the text strGlobalText(1, 134).
        Dim sicherung = If(Ischnull(strDBSicherungsPfad), strHauptdatenbank & "." & strGlobalText(1, 134), strDBSicherungsPfad)
        ' A second run meets the backup left by the first, and it must still succeed and keep all
        ' three rows.
        For i = 1 To 2
            UI(Sub() Assert.True(DBKomprimieren(New Form, False, 1)))
            Assert.Equal(3, Sql("SELECT * FROM Abverk").Rows.Count)
            Assert.True(File.Exists(sicherung.Replace("\", "/")))
        Next
        Assert.Empty(Meldungen)
    End Sub

    ' Hauptauswertung nach Filiale mit Zeitraum und Filialliste als Kreuztabelle nach Kasse; Button14 löscht, was sie zeigte.
    <Fact>
    Public Sub Auswertung_Kreuztabelle_mit_Filter_und_Loeschen()
        Abverkauf()
        ' 30-1_1 lies in the date range but outside the Filialliste, and 10-3_1 on 8 March lies
        ' outside the range; both must survive the deletion.
        Sql("INSERT INTO Abverk (BonNr, Filiale, Kasse, Datum, Gesamtpreis, Vorgangsnummer) VALUES ('30-1_1','30',1,'2016-03-06 00:00:00',99,'30-1'),('10-3_1','10',1,'2016-03-08 00:00:00',50,'10-3')")
        File.AppendAllText(strDataPfad & "ZAM.ini", "AbverkaufLoeschen=1" & vbLf)
        Dim f As Form1 = Nothing
        Dim feld = Function(name As String) f.Controls.Find(name, True)(0)
        ' One Yes answer is queued before the form opens; it is the only answer the run can
        ' consume.
        Antworten.Enqueue(MsgBoxResult.Yes)
        UI(Sub()
               f = New Form1
               f.Show()
               ' With bZAMDemo left on, Button1 would only report the demo refusal, as
               ' Demo_verweigert_die_Auswertung shows.
               bZAMDemo = False
               CType(feld("ComboBox1"), ComboBox).SelectedIndex = 1
               CType(feld("ComboBox4"), ComboBox).SelectedIndex = 2
               ' Dates are typed as dd.MM.yyyy and both ends count; Filialen in TextBox9 are
               ' separated by ';'.
               feld("TextBox6").Text = "05.03.2016"
               feld("TextBox5").Text = "07.03.2016"
               feld("TextBox9").Text = "10;20"
               CType(feld("Button1"), Button).PerformClick()
               Dim t = objDSet1.Tables("Abverk")
               Assert.Equal({"10", "20"}, t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("Filiale"))))
               ' Column "1" holds the Kasse 1 sums: Filiale 10 → 10 (10-1_1), Filiale 20 → 30
               ' (20-1_1); column "2" has 20 for Filiale 10 and DBNull for Filiale 20.
               Assert.Equal({"10", "30"}, t.Rows.Cast(Of DataRow).Select(Function(r) CStr(r("1"))))
               Assert.Equal({"20", ""}, t.Rows.Cast(Of DataRow).Select(Function(r) If(IsDBNull(r("2")), "", CStr(r("2")))))
               ' Footer of column "1" is 10 + 30 = 40, printed with a comma decimal as "40,00".
               Assert.Equal("40,00", CType(feld("DGrid1"), C1.Win.C1TrueDBGrid.C1TrueDBGrid).Columns("1").FooterText)
               CType(feld("Button14"), Button).PerformClick()
               ' The demo flag is set back before closing, since other tests start in demo mode.
               bZAMDemo = True
               f.Close()
           End Sub)
        Assert.Equal({"10-3_1", "30-1_1"}, Sql("SELECT BonNr FROM Abverk ORDER BY BonNr").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        ' The last message carries the number of deleted sales, 3, in front of strGlobalText(1,
        ' 165).
        Assert.Equal("3 " & strGlobalText(1, 165), Meldungen.Last())
    End Sub
End Class
