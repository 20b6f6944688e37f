' Imports a delimited text file line by line into the in-memory table objTabelleNEU, which
' NeueDBVerbindung loads with every row of InTabelle, and Was picks the layout: receipt lines
' ("A"), stock lines ("B"), a cash book with one header line followed by entries ("C"), or
' cash-book summary lines ("D"). A line that fails goes into two files: a message goes to the
' error file, and the raw line, with its context where needed, goes to the rest file, so that file
' can be read in again later. After the loop, rows are written back through the SqlClient or OleDb
' adapter, chosen by MSDE, but only if at least one row was added. Empty output files are then
' removed and the source file is deleted. The function returns 999 when the files cannot be
' opened; otherwise its value is never assigned and stays 0. Option Compare Text makes every
' string =, <> and Like in this file case-insensitive, so Was = "a" also selects the receipt
' layout.
Option Compare Text

Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient

Partial Module DatenTools

    REM Die Verbindung zu Datenbankdateien

#Region "Daten Import"
    REM --- Allgemeine Funktion zum Einlesen von Textdateien
    Function ALT1_TextDateiInDatenbank(ByVal tNeueDatei As String, ByVal tNeueFehlerDatei As String, ByVal tNeueRestDatei As String, ByVal frmForm As Form1, ByVal InTabelle As String, ByVal Was As String) As Long

        ' objSuchergebnis holds the rows matched by the BonNr filter in mode "A". objZeile is the
        ' row being built for this line, and objZeile2 is an existing row found by primary key in
        ' modes "B" and "D".
        Dim objZeile As DataRow, objSuchergebnis() As DataRow
        Dim objZeile2 As DataRow
        Dim strFiliale As String, strKasse As String
        ' In mode "B" these come from fields 4 and 5 on N/U lines, or fields 3 and 4 on A lines;
        ' CDbl throws on an empty or non-numeric field, which sends the line to the catch.
        Dim dAktBestand As Double, dBestBestand As Double
        Dim strArtNr As String
        Dim strBestDatum As String
        Dim strEKPreis As String, strDEKPreis As String
        Dim strStatus As String
        REM Testdatum für Zeitraum Abverkaufsdaten in KassenBuecher
        Dim dVonDatum As Date
        Dim dBisDatum As Date
        Dim strAuswertungsMonat As String
        Dim strAuswertungsJahr As String
        Dim strKassenNr As String
        ' Second part of the mode "D" key (Filiale, KaBuNr).
        Dim lKaBuNr As Long
        ' Runs the count query for an existing, newer import of the same cash-book period in mode
        ' "C".
        Dim objSammler As Datenzugriff.DatenSammler

        REM --- Lese-Puffer
        Dim objLesen As StreamReader
        Dim fsFile As FileStream
        REM --- Fehler-File
        Dim fsDat As FileStream
        REM --- Restliche Sätze
        Dim fsRest As FileStream
        Dim objSchreibenDat As StreamWriter
        Dim objSchreibenRest As StreamWriter
        ' strBonBasis is prefix & branch & "-" & field 3, and strBonNr adds "_" & field 20;
        ' strLikeMuster picks which existing receipts share that base.
        Dim strBonNr As String, strBonBasis As String, strLikeMuster As String, strPraefix As String
        Dim strInfo As String, strEingabe As String
        REM --- Fehleranzähler
        Dim lFehler As Integer, lSatz As Integer, lErstmalsSchreiben As Integer
        Dim iIndex As Integer
        ' Key for Rows.Find, holding (ArtNr, Filiale) in mode "B" and (Filiale, KaBuNr) in mode
        ' "D"; the table's primary key must have these two columns in this order.
        Dim objSchluessel(1) As Object
        REM Fehlerzeilen gleich wie Urzustand ins Fehlerfile schreiben
        Dim strSatz As String
        REM Zeichenkette für Suchkriterium
        Dim strSuche As String
        ' bHinzufuegen says whether objZeile is added after parsing. bRestGeschrieben says whether
        ' the current context (the C header or the B branch/date suffix) is already in the rest
        ' file. bGeaendert is set only by a successful Rows.Add, and it alone decides whether
        ' Update runs.
        Dim bHinzufuegen As Boolean, bRestGeschrieben As Boolean, bGeaendert As Boolean
        Dim strText1 As String, strText2 As String, strText3 As String

        ' The source is opened first, so a missing or locked file returns 999 before any output
        ' file is touched.
        Try
            fsFile = File.OpenRead(tNeueDatei)
        Catch objFehler As Exception
            MsgBox(strGlobalText(5, 8) & " " & tNeueDatei & " " & strGlobalText(5, 9))
            ALT1_TextDateiInDatenbank = 999
            Exit Function
        End Try

        REM --- Vorher gleich die Fehlerdatei freigeben
        If Len(Dir(tNeueFehlerDatei)) > 0 Then Kill(tNeueFehlerDatei)
        ' Both outputs are removed here because FileMode.CreateNew below throws if the file
        ' already exists.
        If Len(Dir(tNeueRestDatei)) > 0 Then Kill(tNeueRestDatei)
        ' If either file cannot be created, the source stream is closed and 999 is returned
        ' without reading anything.
        Try
            fsDat = New FileStream(tNeueFehlerDatei, FileMode.CreateNew)
            fsRest = New FileStream(tNeueRestDatei, FileMode.CreateNew)
        Catch objFehler As Exception
            MsgBox(strGlobalText(5, 10))
            fsFile.Close()
            If Not fsDat Is Nothing Then fsDat.Close()
            ALT1_TextDateiInDatenbank = 999
            Exit Function
        End Try
        ' Reader and writers all use Encoding.Default, so lines copied to the rest file keep the
        ' byte form they were read in.
        objSchreibenDat = New StreamWriter(CType(fsDat, Stream), System.Text.Encoding.Default)
        objSchreibenRest = New StreamWriter(CType(fsRest, Stream), System.Text.Encoding.Default)
        objLesen = New StreamReader(CType(fsFile, Stream), System.Text.Encoding.Default)
        ' strFiliale and strBestDatum live across lines: in mode "B" the branch and date of the
        ' last line that carried both are applied to the following lines that lack them.
        strFiliale = ""
        strBestDatum = ""
        lFehler = 0
        lSatz = 0
        ' Starts at -1 so that for "C" the first non-empty line counts up to 0 and is treated as
        ' the header, and later lines reach 1 and above.
        lErstmalsSchreiben = -1
        bRestGeschrieben = False
        ' Priming read; the loop ends when ReadLine returns Nothing at end of file.
        strEingabe = objLesen.ReadLine
        bGeaendert = False
        ' All inserts, edits and deletes below act on this in-memory copy of the whole table until
        ' the adapter Update after the loop.
        bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle)
        objTabelleNEU = objDSet2.Tables(InTabelle)
        Do Until strEingabe Is Nothing
            REM --- Leere Zeile gar nicht erst durchsehen
            If Len(strEingabe) > 0 Then
                ' The key is reset per line so a value from the previous line is never used in a
                ' lookup.
                objSchluessel(0) = ""
                objSchluessel(1) = ""
                ' Adding is the default; branches that update or delete an existing row, or read a
                ' header, clear it.
                bHinzufuegen = True
                Try
                    If Was = "A" Then
                        ' A value above 0 sends any failure of this line to the ordinary error
                        ' branch of the catch.
                        lErstmalsSchreiben = 1
                        strFiliale = Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen)
                        strKasse = Allgemeines.HoleEintrag(strEingabe, 2, strImportTrennzeichen)
                        REM --- Wenn leer, wird einfach eine Null eingesetzt
                        strEKPreis = Allgemeines.HoleEintrag(strEingabe, 21, strImportTrennzeichen)
                        ' An empty purchase price becomes "0" instead of an empty string, which
                        ' the column conversion might reject.
                        If Len(strEKPreis) <= 0 Then strEKPreis = "0"
                        strDEKPreis = Allgemeines.HoleEintrag(strEingabe, 22, strImportTrennzeichen)
                        If Len(strDEKPreis) <= 0 Then strDEKPreis = "0"
                        strPraefix = ""
                        ' A payment type in field 13 that equals strRech1 or strLief1 prefixes the
                        ' receipt number, e.g. field 13 "abc" equal to strRech1 gives "ABC_"; with
                        ' no prefix, branch "01", field 3 "4711" and field 20 "2" give BonNr
                        ' "01-4711_2" and base "01-4711".
                        If UCase(Allgemeines.HoleEintrag(strEingabe, 13, strImportTrennzeichen)) = UCase(strRech1) Or UCase(Allgemeines.HoleEintrag(strEingabe, 13, strImportTrennzeichen)) = UCase(strLief1) Then
                            strPraefix = UCase(Allgemeines.HoleEintrag(strEingabe, 13, strImportTrennzeichen)) & "_"
                        End If
                        strBonNr = strPraefix & strFiliale & "-" & Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen) & "_" & Allgemeines.HoleEintrag(strEingabe, 20, strImportTrennzeichen)
                        strBonBasis = strPraefix & strFiliale & "-" & Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen)
                        ' CInt throws on an empty or non-numeric field 20, so the whole line goes
                        ' to the catch before any row is deleted.
                        If CInt(Allgemeines.HoleEintrag(strEingabe, 20, strImportTrennzeichen)) > 0 Then
                            strLikeMuster = "_%"
                        Else
                            strLikeMuster = "_-%"
                        End If
                        REM --- Wenn vorhanden, muß einzeln gelöscht werden
                        Try
                            ' In DataTable expressions only % and * are wildcards, so "_" matches
                            ' itself. A positive field 20 selects every BonNr starting with base +
                            ' "_", while zero or a negative value selects only those starting with
                            ' base + "_-". The selected rows, except those added earlier in this
                            ' run, are deleted before the new row is added.
                            strSuche = "BonNr LIKE '" & Replace(strBonBasis, "'", "''") & strLikeMuster & "'"
                            ' Delete marks a loaded row as Deleted, so Update removes it from the
                            ' database, and later Select calls no longer return it by default.
                            objSuchergebnis = objTabelleNEU.Select(strSuche)
                            For iIndex = 0 To objSuchergebnis.Length - 1
                                If objSuchergebnis(iIndex).RowState <> DataRowState.Added Then objSuchergebnis(iIndex).Delete()
                            Next
                            strSuche = "BonNr LIKE '" & Replace(strBonBasis, "'", "''") & strLikeMuster & "'"
                            objSuchergebnis = objTabelleNEU.Select(strSuche)
                        Catch objFehler2 As Exception
                            MsgBox(objFehler2.Message)
                        End Try
                        REM --- jetzt neuen Datensatz erzeugen
                        objZeile = objTabelleNEU.NewRow()
                        objZeile("BonNr") = strBonNr
                        objZeile("Filiale") = strFiliale
                        objZeile("Kasse") = strKasse
                        objZeile("Mitarbeiter") = Allgemeines.HoleEintrag(strEingabe, 4, strImportTrennzeichen)
                        objZeile("Datum") = Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen)
                        objZeile("Uhrzeit") = Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen)
                        objZeile("ArtNr") = Allgemeines.HoleEintrag(strEingabe, 7, strImportTrennzeichen)
                        objZeile("ArtBez") = Allgemeines.HoleEintrag(strEingabe, 8, strImportTrennzeichen)
                        objZeile("Menge") = Allgemeines.HoleEintrag(strEingabe, 9, strImportTrennzeichen)
                        objZeile("Einzelpreis") = Allgemeines.HoleEintrag(strEingabe, 10, strImportTrennzeichen)
                        objZeile("Nachlass") = Allgemeines.HoleEintrag(strEingabe, 11, strImportTrennzeichen)
                        objZeile("Gesamtpreis") = Allgemeines.HoleEintrag(strEingabe, 12, strImportTrennzeichen)
                        objZeile("Zahlart") = Allgemeines.HoleEintrag(strEingabe, 13, strImportTrennzeichen)
                        objZeile("Warengruppe") = Allgemeines.HoleEintrag(strEingabe, 14, strImportTrennzeichen)
                        objZeile("Steuer") = Allgemeines.HoleEintrag(strEingabe, 15, strImportTrennzeichen)
                        objZeile("Kunde") = Allgemeines.HoleEintrag(strEingabe, 16, strImportTrennzeichen)
                        objZeile("frei1") = Allgemeines.HoleEintrag(strEingabe, 17, strImportTrennzeichen)
                        objZeile("frei2") = Allgemeines.HoleEintrag(strEingabe, 18, strImportTrennzeichen)
                        objZeile("frei3") = Allgemeines.HoleEintrag(strEingabe, 19, strImportTrennzeichen)
                        objZeile("EKPreis") = strEKPreis
                        objZeile("DEKPreis") = strDEKPreis
                        objZeile("KassenInfo") = Allgemeines.HoleEintrag(strEingabe, 23, strImportTrennzeichen)
                        objZeile("Lieferant") = Allgemeines.HoleEintrag(strEingabe, 24, strImportTrennzeichen)
                        ' strInfo only feeds the status bar text at the end of the loop body.
                        strInfo = Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen) & " " & Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen)
                    ElseIf Was = "B" Then
                        lErstmalsSchreiben = 1
                        ' Stock lines carry no register, so "-" is shown in the status bar.
                        strKasse = "-"
                        ' Field 1 selects the layout: N/U lines carry stock in fields 4 and 5 and
                        ' branch/date in fields 10 and 11, while A lines use fields 3 and 4 and
                        ' fields 7 and 8.
                        If Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen) = "N" Or Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen) = "U" Then
                            dAktBestand = CDbl(Allgemeines.HoleEintrag(strEingabe, 4, strImportTrennzeichen))
                            dBestBestand = CDbl(Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen))
                            If Len(Allgemeines.HoleEintrag(strEingabe, 10, strImportTrennzeichen)) > 0 And Len(Allgemeines.HoleEintrag(strEingabe, 11, strImportTrennzeichen)) > 0 Then
                                strFiliale = Allgemeines.HoleEintrag(strEingabe, 10, strImportTrennzeichen)
                                strBestDatum = Allgemeines.HoleEintrag(strEingabe, 11, strImportTrennzeichen)
                                ' strSatz becomes delimiter & branch & delimiter & date. It is
                                ' appended to the first failing line after a new context, so that
                                ' line keeps its branch and date in the rest file; e.g. branch
                                ' "F1" and date "D1" append ";F1;D1" when the delimiter is ";".
                                strSatz = strImportTrennzeichen & strFiliale & strImportTrennzeichen & strBestDatum
                                bRestGeschrieben = False
                            End If
                        ElseIf Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen) = "A" Then
                            dAktBestand = CDbl(Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen))
                            dBestBestand = CDbl(Allgemeines.HoleEintrag(strEingabe, 4, strImportTrennzeichen))
                            If Len(Allgemeines.HoleEintrag(strEingabe, 7, strImportTrennzeichen)) > 0 And Len(Allgemeines.HoleEintrag(strEingabe, 8, strImportTrennzeichen)) > 0 Then
                                strFiliale = Allgemeines.HoleEintrag(strEingabe, 7, strImportTrennzeichen)
                                strBestDatum = Allgemeines.HoleEintrag(strEingabe, 8, strImportTrennzeichen)
                                strSatz = strImportTrennzeichen & strFiliale & strImportTrennzeichen & strBestDatum
                                bRestGeschrieben = False
                            End If
                        End If
                        strArtNr = Allgemeines.HoleEintrag(strEingabe, 2, strImportTrennzeichen)
                        objSchluessel(0) = strArtNr
                        objSchluessel(1) = strFiliale
                        objZeile2 = objTabelleNEU.Rows.Find(objSchluessel)
                        ' No row for this article and branch yet: a new one is built. Only N/U
                        ' lines carry description, product group and supplier, so A lines leave
                        ' those columns unset.
                        If objZeile2 Is Nothing Then
                            objZeile = objTabelleNEU.NewRow()
                            If Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen) = "N" Or Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen) = "U" Then
                                objZeile("Bezeichnung") = Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen)
                                objZeile("Warengruppe") = Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen)
                                objZeile("Lieferant") = Allgemeines.HoleEintrag(strEingabe, 7, strImportTrennzeichen)
                            End If
                            objZeile("ArtNr") = strArtNr
                            objZeile("aktBestand") = dAktBestand
                            objZeile("bestBestand") = dBestBestand
                            ' The stock value is price times current stock; e.g. EK 2.5 with
                            ' aktBestand 4 gives Lagerwert 10, and DLagerwert is computed the same
                            ' way from DEK.
                            If bNeuDB Then
                                If Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen) = "N" Or Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen) = "U" Then
                                    objZeile("EK") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 8, strImportTrennzeichen))
                                    objZeile("DEK") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 9, strImportTrennzeichen))
                                    objZeile("Lagerwert") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 8, strImportTrennzeichen)) * dAktBestand
                                    objZeile("DLagerwert") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 9, strImportTrennzeichen)) * dAktBestand
                                Else
                                    objZeile("EK") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen))
                                    objZeile("DEK") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen))
                                    objZeile("Lagerwert") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen)) * dAktBestand
                                    objZeile("DLagerwert") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen)) * dAktBestand
                                End If
                            End If
                            ' Branch and date are set only when known, so a line before any
                            ' branch/date context leaves those columns unset.
                            If Len(strFiliale) > 0 Then objZeile("Filiale") = strFiliale
                            If Len(strBestDatum) > 0 Then objZeile("Datum") = strBestDatum
                            strInfo = strArtNr & " " & strFiliale & " " & strBestDatum
                        Else
                            REM --- nur Daten aktualisieren, wenn der neue Bestand nicht älter ist
                            bHinzufuegen = False
                            ' An existing row is overwritten only when its stored date is not
                            ' after the line's date; equal dates overwrite, an older line changes
                            ' nothing. CDate throws on an empty strBestDatum, which sends the line
                            ' to the catch.
                            If CDate(objZeile2("Datum")) <= CDate(strBestDatum) Then
                                ' BeginEdit/EndEdit apply all column changes as one edit of the
                                ' row.
                                objZeile2.BeginEdit()
                                objZeile2("aktBestand") = dAktBestand
                                objZeile2("bestBestand") = dBestBestand
                                If bNeuDB Then
                                    If Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen) = "N" Or Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen) = "U" Then
                                        objZeile2("EK") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 8, strImportTrennzeichen))
                                        objZeile2("DEK") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 9, strImportTrennzeichen))
                                        objZeile2("Lagerwert") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 8, strImportTrennzeichen)) * dAktBestand
                                        objZeile2("DLagerwert") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 9, strImportTrennzeichen)) * dAktBestand
                                        objZeile2("Bezeichnung") = Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen)
                                        objZeile2("Warengruppe") = Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen)
                                        objZeile2("Lieferant") = Allgemeines.HoleEintrag(strEingabe, 7, strImportTrennzeichen)
                                    Else
                                        objZeile2("EK") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen))
                                        objZeile2("DEK") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen))
                                        objZeile2("Lagerwert") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen)) * dAktBestand
                                        objZeile2("DLagerwert") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen)) * dAktBestand
                                    End If
                                End If
                                If Len(strBestDatum) > 0 Then objZeile2("Datum") = strBestDatum
                                objZeile2.EndEdit()
                            End If
                            strInfo = strArtNr & " " & strFiliale & " " & strBestDatum
                        End If
                    ElseIf Was = "C" Then
                        ' The header produces no row, so adding is off until the counter shows an
                        ' entry line.
                        bHinzufuegen = False
                        lErstmalsSchreiben += 1
                        If lErstmalsSchreiben = 0 Then
                            strSatz = strEingabe
                            dVonDatum = CDate(Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen))
                            dBisDatum = CDate(Allgemeines.HoleEintrag(strEingabe, 2, strImportTrennzeichen))
                            strAuswertungsMonat = CStr(Nullwert(Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen)))
                            strAuswertungsJahr = CStr(Nullwert(Allgemeines.HoleEintrag(strEingabe, 4, strImportTrennzeichen)))
                            strFiliale = Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen)
                            ' "-" means no register filter; otherwise CLng plus invariant
                            ' formatting turns e.g. "007" into "7", and a non-numeric value throws
                            ' inside the header, which the catch treats as a header failure.
                            strKassenNr = NullwertSpezial(Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen), "-")
                            If strKassenNr <> "-" Then strKassenNr = CLng(strKassenNr).ToString(System.Globalization.CultureInfo.InvariantCulture)
                            ' Counts stored entries of the same month, year, branch and register
                            ' whose evaluation timestamp is later than the header's, or equal to
                            ' it; so importing the same file again also finds existing rows.
                            strSuche = "select * from kassenbuecher where Monat = " & strAuswertungsMonat
                            strSuche = strSuche & " and Jahr = " & strAuswertungsJahr
                            strSuche = strSuche & " and Filiale = '" & Replace(strFiliale, "'", "''") & "'"
                            If strKassenNr <> "-" Then
                                strSuche = strSuche & " and Kasse = " & strKassenNr
                            End If
                            ' Month, year and register go into the SQL unquoted, while the branch
                            ' is quoted with doubled apostrophes; a non-numeric month or year
                            ' makes the query text invalid.
                            strSuche = strSuche & " and ((AuswertungsDatum > " & strSQLDatum(dVonDatum) & ") or ((AuswertungsDatum = " & strSQLDatum(dVonDatum) & ") and AuswertungsZeit >= " & strSQLZeit(dBisDatum) & "))"
                            objSammler = New Datenzugriff.DatenSammler With {.Datenbank = strHauptdatenbank, .Tabelle = "Kassenbuecher", .AnzeigeObj = Nothing, .Anzahlberechnen = True, .SQLVerbindung = strSuche}
                            objSammler.Verbinden()
                            If objSammler.AnzahlDS <= 0 Then
                                REM --- ältere Einträge des Zeitraums vorher löschen
                                strSuche = "delete * from kassenbuecher where Monat = " & strAuswertungsMonat
                                strSuche = strSuche & " and Jahr = " & strAuswertungsJahr
                                strSuche = strSuche & " and Filiale = '" & Replace(strFiliale, "'", "''") & "'"
                                If strKassenNr <> "-" Then
                                    strSuche = strSuche & " and Kasse = " & strKassenNr
                                End If
                                ' The same timestamp comparison is reversed: the entries deleted
                                ' here lie before or at the header's timestamp, so together with
                                ' the count above every existing entry of the period is replaced.
                                strSuche = strSuche & " and ((AuswertungsDatum < " & strSQLDatum(dVonDatum) & ") or ((AuswertungsDatum = " & strSQLDatum(dVonDatum) & ") and AuswertungsZeit <= " & strSQLZeit(dBisDatum) & "))"
                                With New Datenzugriff.DatenSammler
                                    .Datenbank = strHauptdatenbank
                                    .Tabelle = "Kassenbuecher"
                                    .AnzeigeObj = Nothing
                                    .Anzahlberechnen = False
                                    .SQLVerbindung = strSuche
                                    .Verbinden()
                                End With
                            Else
                                REM --- neuere Daten bereits vorhanden, Verarbeitung beenden
                                Exit Do
                            End If
                        End If
                        ' Entry lines give the date in field 1, the register in field 2 and
                        ' amounts in fields 7 to 10. Each row is stamped with the header's month,
                        ' year and evaluation timestamp, which the next import of this period
                        ' checks.
                        If lErstmalsSchreiben > 0 Then
                            bHinzufuegen = True
                            objZeile = objTabelleNEU.NewRow()
                            strKasse = CStr(Nullwert(Allgemeines.HoleEintrag(strEingabe, 2, strImportTrennzeichen)))
                            objZeile("Filiale") = strFiliale
                            objZeile("Kasse") = strKasse
                            strInfo = strFiliale & "-" & strKasse & " " & Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen)
                            objZeile("Monat") = strAuswertungsMonat
                            objZeile("Jahr") = strAuswertungsJahr
                            objZeile("Datum") = Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen)
                            objZeile("Buchungstext") = Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen)
                            objZeile("Belegnummer") = Allgemeines.HoleEintrag(strEingabe, 4, strImportTrennzeichen)
                            objZeile("Sollkonto") = Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen)
                            objZeile("Habenkonto") = Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen)
                            objZeile("Einnahmen") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 7, strImportTrennzeichen))
                            objZeile("Ausgaben") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 8, strImportTrennzeichen))
                            objZeile("Steuersatz") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 9, strImportTrennzeichen))
                            objZeile("MWVorsteuer") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 10, strImportTrennzeichen))
                            objZeile("AuswertungsDatum") = dVonDatum
                            objZeile("AuswertungsZeit") = dBisDatum
                        End If
                    ElseIf Was = "D" Then
                        ' Field 12 is compared with strGlobalText(5, 37), case-insensitively under
                        ' Option Compare Text. On a match the row with key (Filiale, KaBuNr) is
                        ' only deleted; otherwise any existing row is deleted and replaced by a
                        ' new one built from this line.
                        strStatus = Allgemeines.HoleEintrag(strEingabe, 12, strImportTrennzeichen)
                        strFiliale = Allgemeines.HoleEintrag(strEingabe, 1, strImportTrennzeichen)
                        strKasse = Allgemeines.HoleEintrag(strEingabe, 2, strImportTrennzeichen)
                        ' CLng throws on an empty or non-numeric field 3 before lErstmalsSchreiben
                        ' is set for this line.
                        lKaBuNr = CLng(Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen))
                        strInfo = strFiliale & "-" & strKasse & " " & Allgemeines.HoleEintrag(strEingabe, 4, strImportTrennzeichen)
                        objSchluessel(0) = strFiliale
                        objSchluessel(1) = lKaBuNr
                        objZeile2 = objTabelleNEU.Rows.Find(objSchluessel)
                        If strStatus = strGlobalText(5, 37) Then
                            If Not objZeile2 Is Nothing Then objZeile2.Delete()
                            lErstmalsSchreiben = 0
                            bHinzufuegen = False
                        Else
                            If Not objZeile2 Is Nothing Then objZeile2.Delete()
                            lErstmalsSchreiben = 1
                            bHinzufuegen = True
                            objZeile = objTabelleNEU.NewRow()
                            objZeile("Filiale") = strFiliale
                            objZeile("Kasse") = strKasse
                            objZeile("Datum") = Allgemeines.HoleEintrag(strEingabe, 4, strImportTrennzeichen)
                            objZeile("KaBuNr") = lKaBuNr
                            objZeile("Mitarbeiter") = Allgemeines.HoleEintrag(strEingabe, 5, strImportTrennzeichen)
                            objZeile("Steuersatz") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 6, strImportTrennzeichen))
                            objZeile("BarBetrag") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 7, strImportTrennzeichen))
                            objZeile("UnBarBetrag") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 8, strImportTrennzeichen))
                            objZeile("Buchungstext") = Allgemeines.HoleEintrag(strEingabe, 11, strImportTrennzeichen)
                            objZeile("BelegNummer") = Allgemeines.HoleEintrag(strEingabe, 10, strImportTrennzeichen)
                            objZeile("Status") = Allgemeines.HoleEintrag(strEingabe, 12, strImportTrennzeichen)
                            objZeile("BuchungstextNr") = Nullwert(Allgemeines.HoleEintrag(strEingabe, 9, strImportTrennzeichen))
                        End If
                    End If
                Catch objFehler As Exception
                    ' The line is counted in lSatz and copied unchanged to the rest file. The
                    ' error file gets field 3, the message and Err.Number. The entries of a
                    ' cash book need its header, so a failing header (counter 0) ends the reading
                    ' and the header and all lines after it go to the rest file unread.
                    If Was = "C" And lErstmalsSchreiben = 0 Then
                        objSchreibenDat.WriteLine(Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen) & ": " & objFehler.Message & " (" & Err.Number & ")")
                        objSchreibenRest.WriteLine(strEingabe)
                        objSchreibenRest.Write(objLesen.ReadToEnd())
                        lSatz += 1
                        Exit Do
                    End If
                    ' A summary line ("D") may fail before it sets the counter.
                    If lErstmalsSchreiben > 0 Or Was = "D" Then
                        bHinzufuegen = False
                        objSchreibenDat.WriteLine(Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen) & ": " & objFehler.Message & " (" & Err.Number & ")")
                        ' In mode "C" the header is written once, before the first failed entry,
                        ' so the rest file can be read again as a complete cash-book file.
                        If Not bRestGeschrieben And Was = "C" Then
                            objSchreibenRest.WriteLine(strSatz)
                            bRestGeschrieben = True
                        End If
                        ' In mode "B" the branch/date suffix goes only onto the first failed line
                        ' after each new context; later failures in that context rely on it being
                        ' earlier in the file.
                        If Not bRestGeschrieben And Was = "B" Then
                            strEingabe &= strSatz
                            bRestGeschrieben = True
                        End If
                        objSchreibenRest.WriteLine(strEingabe)
                        lSatz += 1
                    End If
                    objFehler = Nothing
                End Try
                REM --- den Datensatz hinzufügen
                If bHinzufuegen Then
                    Try
                        objTabelleNEU.Rows.Add(objZeile)
                        bGeaendert = True
                    Catch objFehler As Exception
                        objSchreibenDat.WriteLine(Allgemeines.HoleEintrag(strEingabe, 3, strImportTrennzeichen) & ": " & objFehler.Message & " (" & Err.Number & ")")
                        If Not bRestGeschrieben And Was = "C" Then
                            objSchreibenRest.WriteLine(strSatz)
                            bRestGeschrieben = True
                        End If
                        If Not bRestGeschrieben And Was = "B" Then
                            strEingabe &= strSatz
                            bRestGeschrieben = True
                        End If
                        objSchreibenRest.WriteLine(strEingabe)
                        If Err.Number = 5 Then
                            lFehler += 1
                        Else
                            lSatz += 1
                        End If
                        objFehler = Nothing
                    End Try
                End If
                ' DoEvents lets the form repaint and show the status text while long files are
                ' read.
                If G_DOEVENTS_AKTIV Then Application.DoEvents()
                REM --- hier steht immer der aktuelle Fortschritt
                strText1 = "Datei " & tNeueDatei
                ' strKasse keeps its value from earlier lines when the current mode does not set
                ' it.
                strText2 = "Filiale " & strFiliale & ", Kasse " & strKasse & ":"
                strText3 = strInfo
                frmForm.StatusBar1.Text = strText1 & "/" & strText2 & "/" & strText3
            End If
            REM --- den nächsten Satz einlesen
            strEingabe = objLesen.ReadLine
        Loop

        ' MSDE picks the SqlClient adapter, otherwise OleDb. If Update throws, the files are
        ' closed and the exception leaves the function here, before the source is deleted.
        If bGeaendert Then
            Try
                If MSDE Then
                    ' Update sends the pending inserts, edits and deletes of the InTabelle table
                    ' in objDSet2 through the adapter NeueDBVerbindung prepared.
                    SQL_objDAdapter2.Update(objDSet2, InTabelle)
                Else
                    objDAdapter2.Update(objDSet2, InTabelle)
                End If
            Catch
                objLesen.Close()
                objSchreibenDat.Close()
                objSchreibenRest.Close()
                Throw
            End Try
        End If

        REM --- Datei schließen
        objLesen.Close()
        objLesen = Nothing
        fsFile = Nothing
        REM --- Meldung ausgeben, falls Lese- oder Schreibfehler auftrat
        If lFehler + lSatz > 0 Then
            MsgBox(lFehler & " " & strGlobalText(5, 11) & vbCr & lSatz & " " & strGlobalText(5, 12), MsgBoxStyle.OkOnly, strGlobalText(5, 13) & " " & tNeueDatei)
        End If
        REM --- Schreibpuffer schließen
        objSchreibenDat.Close()
        objSchreibenDat = Nothing
        fsDat = Nothing
        objSchreibenRest.Close()
        objSchreibenRest = Nothing
        fsRest = Nothing
        ' objTabelleNEU is a module-level reference, so clearing it keeps later code from using
        ' this table by mistake.
        objTabelleNEU = Nothing
        REM --- Prüfen, ob die Fehler- und Restdatei leer ist, dann löschen
        Try
            ' Output files with no content are removed, leaving only files that hold failed lines;
            ' if the error file is removed and the rest file check throws, the exception is
            ' ignored.
            If FileLen(tNeueFehlerDatei) = 0 Then Kill(tNeueFehlerDatei)
            If FileLen(tNeueRestDatei) = 0 Then Kill(tNeueRestDatei)
        Catch objFehler As Exception
            objFehler = Nothing
        End Try
        REM --- eingelesene Datei entfernen
        Try
            ' The source is deleted even when lines failed, so those lines survive only in the
            ' rest file.
            Kill(tNeueDatei)
        Catch objFehler As Exception
            MsgBox(strGlobalText(5, 14) & " '" & tNeueDatei & "' " & strGlobalText(5, 15))
            objFehler = Nothing
        End Try
    End Function

#End Region

End Module
