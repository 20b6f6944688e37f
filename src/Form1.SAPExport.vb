' Exports rows not yet flagged as exported from the sales, bookings, orders and goods-receipt
' tables into delimited text files, flagging each handled row with Export = 1, date and time so
' later runs skip it. First an optional material mapping is read from SAPMaterial.ini. Then up to
' four sections, chosen by digits in the argument, each call Sperren_Freigeben(False), load rows
' through NeueDBVerbindung into objDSet2 and objTabelleNEU, write one line per row, save each
' flag, close the file, pass it to SichereDatei and call Sperren_Freigeben(True). Under "2"
' several parts share one bookings file, and other sales are summed through the table
' Abverkauf_Buchungen_SAP. Option Compare Text makes plain string comparisons ignore case.
Option Compare Text
Imports System.IO
Imports combit
Imports C1.Win.C1TrueDBGrid
Imports System.Text
Imports ZentralAuswertung.Form1
Imports ZentralAuswertung.DatenTools
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Funktionen "


#Region "SAP"

    ''' <summary>
    ''' Was selects sections by the digits it contains: "1" deliveries, "2" bookings together with
    ''' the summed sales, "3" orders, "4" goods receipts. Only the exact value "A" means all four.
    ''' The sections always run in that order, whatever order the digits have. Every normal return
    ''' yields True, because the result is set to True before any check and never changed. Problems
    ''' surface only through message boxes, the final report, strAutoImportText or an exception
    ''' rethrown after the open file is closed.
    ''' </summary>
    Function SAP_Export(ByVal Was As String) As Boolean

        Dim strFilename_Textdatei, strZeileninhalt, strID, VorfallcodeString, strLagerort, strSteuerID As String
        Dim intAnzahlZeilen_Abverkauf, intZaehler As Long
        Dim lngZaehler, lngAnzahlAbverkauf As Long
        Dim Kundennummer, BuchungsTyp2 As String
        Dim objStreamWriter_Textdatei As StreamWriter
        Dim objFileStream_Textdatei As FileStream
        Dim Export_OK, sammeldateiGeoeffnet As Boolean
        Dim Export_Erfolgt, Export_Error As Boolean
        Dim strWas As String
        Dim fehlertext, strEndlieferung_SAP, strEndlieferung, JahrAb As String
        Dim uebertragLoopCounter As Integer
        Dim dSteuersatz As Double
        ' Field buffer for one row of Abverkauf_Buchungen_SAP; only indices 0 to 9 are filled, in
        ' the column order Zaehler, Lagerort, GVC, Vorzeichen, ZA, Steuerkey, Gesamtbetrag,
        ' PSPmitNorm, SAPDatum, Buchungstext.
        Dim Importdatenzeilen_Abverkauf(25) As String
        Dim objTabAbver As New DataTable
        Dim objZeile As DataRow
        Dim lngPosition As Integer
        Dim f_Name As String
        Dim intImportdatenZaehler As Integer
        ' Material mapping from SAPMaterial.ini. The first index is the field number 1 to 4 and
        ' the second the data line number from 1, so index 0 is unused in both dimensions. Lines
        ' sit in the second dimension because ReDim Preserve can only grow the last one.
        Dim Importdatenzeilen(4, 0) As String
        Dim objStreamReader_Textdatei As StreamReader
        Dim strGelesenerText As String
        Dim continue_, sammeldatenSAPabverkaufszeilenBenutzen As Boolean
        Dim lngAnzahlBereinigt As Long
        ' Second buffer with the same layout, holding the counter-entry row that a branch-sale
        ' delivery adds next to its main row.
        Dim ImportdatenzeilenAbverk1(25) As String
        Dim objFileStream As FileStream
        Dim strAbfrage2 As String

        '   Einlesen der SAP-Materialzuordnung

        continue_ = True
        ' Stays 0 when the mapping file is missing or has no data lines; the lookup loop in the
        ' deliveries section then never runs and every booking key there stays "0".
        intImportdatenZaehler = 0
        Dim bFilialverkauf_Lieferung As Boolean
        Dim dMengeMalPreis, dEinstandspreis, dMenge As Double
        Try
            ' A failed open, for example of a missing file, only clears continue_, so the export
            ' goes on without a mapping instead of stopping.
            objFileStream = File.OpenRead(DatenTools.strDataPfad & "SAPMaterial.ini")
        Catch ex As System.Exception
            continue_ = False
        End Try
        If (continue_ = True) Then
            objStreamReader_Textdatei = New StreamReader(objFileStream, System.Text.Encoding.Default)
            strGelesenerText = objStreamReader_Textdatei.ReadLine()
            While strGelesenerText IsNot Nothing
                If Len(strGelesenerText) > 0 Then
                    ' Blank lines are skipped by the length check, and lines whose trimmed text
                    ' starts with "[" are treated as headers. A line of only spaces passes both
                    ' checks and adds a row of empty fields.
                    If Mid$(Trim$(strGelesenerText), 1, 1) <> "[" Then
                        intImportdatenZaehler = intImportdatenZaehler + 1
                        ' Grows the array by one data line while keeping the lines read so far.
                        ReDim Preserve Importdatenzeilen(4, intImportdatenZaehler)
                        ' Fields are split at ";" and trimmed. Later code compares field 1 with
                        ' WGBereich and field 2 with the tax key, and takes field 4 as the booking
                        ' key.
                        Importdatenzeilen(1, intImportdatenZaehler) = Trim$(HoleEintrag(strGelesenerText, 1, ";"))
                        Importdatenzeilen(2, intImportdatenZaehler) = Trim$(HoleEintrag(strGelesenerText, 2, ";"))
                        Importdatenzeilen(3, intImportdatenZaehler) = Trim$(HoleEintrag(strGelesenerText, 3, ";"))
                        Importdatenzeilen(4, intImportdatenZaehler) = Trim$(HoleEintrag(strGelesenerText, 4, ";"))
                    End If
                End If
                strGelesenerText = objStreamReader_Textdatei.ReadLine()
            End While
            ' Closing the reader also closes objFileStream underneath it.
            objStreamReader_Textdatei.Close()
            objStreamReader_Textdatei = Nothing
            objFileStream = Nothing
        End If

        Export_Erfolgt = False
        Export_Error = False
        SAP_Export = True

        ' Datenbankverbindung

        If Len(strHauptdatenbank) = 0 Then
            ' Without a main database set, the message is shown and the function returns before
            ' any section runs, so no final report is produced.
            MsgBox(strGlobalText(8, 58))
            Exit Function
        End If

        ' "A" = alle Exporte

        If Was = "A" Then
            ' Under Option Compare Text "a" also selects all sections. Any other argument is
            ' searched for digits as it stands, so "A1" runs only the deliveries section.
            strWas = "1234"
        Else
            strWas = Was
        End If

        ' Nur Daten vom Vorjahr berücksichtigen?

        JahrAb = ""
        Dim JahrAktuell As Integer = Year(Now())
        ' Only the setting "1" turns the filter on. A run during year Y then keeps only rows with
        ' Year(Datum) < Y. The clause is appended to the sales and bookings queries but not to the
        ' orders or goods-receipt queries.
        If strNurSAPDatenausVorjahr = "1" Then
            JahrAb = " and Year(Datum) < " & JahrAktuell
        End If

        ' An error inside a section leaves SAP_Export only after the export file is closed
        ' and the form, locked at the start of each section, is released again.
        Try
            ' Export Abverkauf (Lieferungen)

            If Not InStr(strWas, "1", CompareMethod.Text) <= 0 Then

                '       1.Kopf für "Downloaddatei" (_strFilename_Textdatei) anlegen und mit abverkaufsdaten füllen

                ' Sperren setzen

                Sperren_Freigeben(False)

                ' Selects deliveries that are not branch sales, not of LSTyp RETOURE and not yet
                ' exported. LIEF rows of LSTyp RETOURE match neither this query nor the later
                ' query for summed sales.
                strAbfrage2 = "ucase(Zahlart) = 'LIEF' and not Filialverkauf and ucase(LSTyp) <> 'RETOURE' and (Export = 0 OR isnull(Export))"
                ' The same table name is used to read the rows from objDSet2 and to write the
                ' flags back through the adapters.
                bErg = NeueDBVerbindung(strGlobalAbverkaufsTabelle, "SELECT * FROM " & strGlobalAbverkaufsTabelle & " WHERE " & strAbfrage2 & JahrAb)

                ' objTabelleNEU is shared by all sections and replaced by each new query, so it
                ' only ever holds the rows of the part currently running.
                objTabelleNEU = objDSet2.Tables(strGlobalAbverkaufsTabelle)
                intAnzahlZeilen_Abverkauf = objTabelleNEU.Rows.Count
                ' With no matching rows no file is created and nothing is passed to SichereDatei;
                ' the section only calls Sperren_Freigeben(True) again.
                If intAnzahlZeilen_Abverkauf > 0 Then
                    Export_OK = True
                    strFilename_Textdatei = SAPExportDateiName(strSAPABExport, 1)
                    Try
                        ' FileMode.Create replaces an existing file of the same name.
                        objFileStream_Textdatei = New FileStream(strFilename_Textdatei, FileMode.Create)
                    Catch ex As System.Exception
                        Export_OK = False
                        Export_Error = True
                        ' If the file cannot be opened, Sperren_Freigeben(True) is called and the
                        ' whole function ends, so later sections and the final report are skipped.
                        ' Files of earlier sections are already closed at that point.
                        Sperren_Freigeben(True)
                        MsgBox("(1) Fehler Nr. " & Err.Number & ": " & Err.Description)
                        Exit Function
                    End Try
                End If
                ' Export_OK only matters after a successful open; with zero rows the first
                ' condition is already false.
                If intAnzahlZeilen_Abverkauf > 0 And Export_OK Then
                    objStreamWriter_Textdatei = New StreamWriter(objFileStream_Textdatei, System.Text.Encoding.Default)
                    For intZaehler = 0 To intAnzahlZeilen_Abverkauf - 1

                        ' Set for every processed row, even one whose flag cannot be saved; it
                        ' decides which final message is shown.
                        Export_Erfolgt = True

                        ' When enabled, pending window messages are processed once per row, so the
                        ' status bar and window keep updating during long exports.
                        If G_DOEVENTS_AKTIV Then
                            Application.DoEvents()
                        End If

                        '                   ################################################
                        '                   ################################################
                        ' 115 SAP
                        '                 ########################################
                        StatusBar1.Text = strGlobalText(1, 173) & " " & strFilename_Textdatei & " " & intZaehler + 1 & "/" & intAnzahlZeilen_Abverkauf
                        ' Filiale
                        Dim bSchreiben As Boolean = False
                        ' Cleared only when saving the flag fails, so that row's line is then left
                        ' out of the file.
                        bSchreiben = True
                        ' Line layout: Filiale, BonNr, date from SAP_Datum, booking key, absolute
                        ' quantity, Einzelpreis, Nachlass, ZRLF or ZRRE, Debitor, Lagerort.WGInfo
                        ' and the first 40 characters of Artbez, all joined by
                        ' str_SAP_Export_TrennZeichen.
                        strZeileninhalt = NullwertString(objTabelleNEU.Rows(intZaehler)("Filiale"))

                        ' Belegnummer
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("BonNr")

                        ' Datum
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & SAP_Datum(objTabelleNEU.Rows(intZaehler)("Datum"))

                        ' Buchungsschlüssel
                        strID = "0"
                        ' Compared with field 1 of the mapping; NullwertString gives a string even
                        ' for a null column, so the comparison can run.
                        VorfallcodeString = NullwertString(objTabelleNEU.Rows(intZaehler)("WGBereich"))
                        ' The tax rate is converted to Double for the numeric comparison with the
                        ' strSAPSteuer entries.
                        dSteuersatz = objTabelleNEU.Rows(intZaehler)("Steuer")
                        ' Reset for each row, so a rate without an entry in strSAPSteuer gives "0"
                        ' instead of the previous row's key.
                        strSteuerID = "0"
                        uebertragLoopCounter = 0
                        ' Scans entries 0 to 9 of strSAPSteuer; column 1 holds a rate and column 2
                        ' its key. The loop does not stop on a match, so when two entries share a
                        ' rate the later one wins, and a matching entry with a null key yields
                        ' "0". Example: rate 7 and an entry with rate "7" and key "K2" give
                        ' strSteuerID "K2".
                        While uebertragLoopCounter <= 9
                            If Not Ischnull(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                If IsNumeric(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                    ' The IsNumeric test above ensures the string entry can be
                                    ' converted to a number for this comparison.
                                    If dSteuersatz = strSAPSteuer(uebertragLoopCounter, 1) Then
                                        strSteuerID = strSAPSteuer(uebertragLoopCounter, 2)
                                        If Ischnull(strSAPSteuer(uebertragLoopCounter, 2)) Then
                                            strSteuerID = "0"
                                        End If
                                    End If
                                End If
                            End If
                            uebertragLoopCounter = uebertragLoopCounter + 1
                        End While
                        ' Looks up the booking key by product group and tax key together. As in
                        ' the tax loop, the last matching mapping line wins, and without a match
                        ' strID stays "0". Example: WGBereich "X1" with tax key "K2" and a mapping
                        ' line "X1;K2;…;S9" give "S9".
                        For lngPosition = 1 To intImportdatenZaehler
                            If VorfallcodeString = Importdatenzeilen(1, lngPosition) And strSteuerID = Importdatenzeilen(2, lngPosition) Then
                                strID = Importdatenzeilen(4, lngPosition)
                            End If
                        Next lngPosition
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & strID


                        ' Menge
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & Math.Abs(objTabelleNEU.Rows(intZaehler)("Menge"))


                        ' Betrag
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Einzelpreis")


                        ' Nachlass
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Nachlass")

                        ' Auftragsart (Lieferung / Retoure)
                        BuchungsTyp2 = "ZRLF"
                        ' The sign of the quantity moves into the order type, because the quantity
                        ' field holds the absolute value. Menge -3 is written as 3 with ZRRE; zero
                        ' or positive quantities give ZRLF.
                        If CDbl(objTabelleNEU.Rows(intZaehler)("Menge")) < 0 Then
                            BuchungsTyp2 = "ZRRE"
                        End If
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & BuchungsTyp2

                        ' Debitor
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("Debitor"))

                        ' Lagerort
                        strLagerort = NullwertString(objTabelleNEU.Rows(intZaehler)("Lagerort"))
                        ' Both parts go through NullwertString, so two null columns still produce
                        ' "." in this field.
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & strLagerort & "." & NullwertString(objTabelleNEU.Rows(intZaehler)("WGInfo"))

                        ' Text
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & Mid(NullwertString(objTabelleNEU.Rows(intZaehler)("Artbez")), 1, 40)

                        ' Abverkaufstabelle
                        objTabelleNEU.Rows(intZaehler).BeginEdit()
                        ' The row is flagged and saved before its line is written. A row whose
                        ' save fails stays unexported and is also missing from the file, which
                        ' keeps table and file in step.
                        objTabelleNEU.Rows(intZaehler)("Export") = 1
                        ' Exportdatum holds the date only; Exportzeit holds the full current date
                        ' and time.
                        objTabelleNEU.Rows(intZaehler)("Exportdatum") = DateTime.Today
                        objTabelleNEU.Rows(intZaehler)("Exportzeit") = DateTime.Now
                        objTabelleNEU.Rows(intZaehler).EndEdit()

                        ' The adapter is chosen by MSDE. Update is called once per row. A
                        ' successful Update accepts the changes and a failed one is undone below,
                        ' so each call only has the current row to send.
                        Try
                            If MSDE Then
                                SQL_objDAdapter2.Update(objDSet2, strGlobalAbverkaufsTabelle)
                            Else
                                objDAdapter2.Update(objDSet2, strGlobalAbverkaufsTabelle)
                            End If
                        Catch ex As System.Exception
                            MsgBox(Err.Number & ": " & Err.Description)
                            ' Undoing the in-memory edit keeps the failed row out of later Update
                            ' calls in this loop and leaves it unexported for the next run.
                            objTabelleNEU.Rows(intZaehler).RejectChanges()
                            bSchreiben = False
                            Export_Error = True
                        End Try

                        If bSchreiben Then
                            objStreamWriter_Textdatei.WriteLine(strZeileninhalt)
                        End If
                    Next intZaehler
                    ' Closing the writer flushes the buffered lines and closes the underlying
                    ' FileStream.
                    objStreamWriter_Textdatei.Close()
                    objStreamWriter_Textdatei = Nothing
                    objFileStream_Textdatei = Nothing
                    ' The backup name is the section prefix plus the file name after the last
                    ' backslash or, failing that, the last slash. For "D:\out\ab.txt" it is the
                    ' prefix followed by "ab.txt"; a path without separators gives the prefix
                    ' alone.
                    Dim backslash As Integer = InStrRev(strFilename_Textdatei, "\", , CompareMethod.Text)
                    Dim slash As Integer = InStrRev(strFilename_Textdatei, "/", , CompareMethod.Text)
                    If backslash > 0 Then
                        f_Name = "GARREZA_SAP_1A_" & Mid(strFilename_Textdatei, backslash + 1)
                    ElseIf slash > 0 Then
                        f_Name = "GARREZA_SAP_1A_" & Mid(strFilename_Textdatei, slash + 1)
                    Else
                        f_Name = "GARREZA_SAP_1A"
                    End If
                    ' Receives both the full path of the written file and the derived name.
                    SichereDatei(strFilename_Textdatei, f_Name)
                End If
                ' Runs even when the section found no rows.
                Sperren_Freigeben(True)
            End If
            ' Export II / III Buchungen

            sammeldatenSAPabverkaufszeilenBenutzen = True
            ' "2" drives several parts that write into one shared file: single bookings, summed EC
            ' bookings, flagging of those EC bookings, and the summed sales. The file is closed
            ' and Sperren_Freigeben(True) is called only in the closing block after all of them.
            If Not InStr(strWas, "2", CompareMethod.Text) <= 0 Then
                ' Records whether any part has opened the shared file, so later parts reuse it and
                ' only open it when no earlier part had rows.
                sammeldateiGeoeffnet = False

                ' Sperren setzen

                Sperren_Freigeben(False)

                '       2.Kopf mit Buchungen füllen

                strAbfrage2 = "(Export = 0 OR isnull(Export))"
                ' sammeldatenSAPabverkaufszeilenBenutzen is set to True just above, so this filter
                ' and the EC parts below always apply. Bookings with iStatus1 other than 0 and
                ' UnbarTyp EC are left out here and exported later as sums.
                If sammeldatenSAPabverkaufszeilenBenutzen Then
                    strAbfrage2 = strAbfrage2 & " AND (iStatus1 = 0 or (iStatus1 <> 0 and ucase(UnbarTyp) <> 'EC')) "
                End If
                bErg = NeueDBVerbindung("Buchungen", "SELECT * FROM Buchungen WHERE " & strAbfrage2 & JahrAb)

                objTabelleNEU = objDSet2.Tables("Buchungen")
                intAnzahlZeilen_Abverkauf = objTabelleNEU.Rows.Count
                If intAnzahlZeilen_Abverkauf > 0 Then
                    Export_OK = True
                    strFilename_Textdatei = SAPExportDateiName(strSAPBUExport, 1)
                    Try
                        objFileStream_Textdatei = New FileStream(strFilename_Textdatei, FileMode.Create)
                    Catch ex As System.Exception
                        Export_OK = False
                        Export_Error = True
                        Sperren_Freigeben(True)
                        MsgBox("(2) Fehler Nr. " & Err.Number & ": " & Err.Description)
                        Exit Function
                    End Try
                    ' Set only after a successful open; it keeps the EC part and the summed-sales
                    ' part from creating the file again.
                    sammeldateiGeoeffnet = True
                End If
                ' The writer created here stays open after the loop, because the following parts
                ' append to the same file.
                If intAnzahlZeilen_Abverkauf > 0 And Export_OK Then
                    objStreamWriter_Textdatei = New StreamWriter(objFileStream_Textdatei, System.Text.Encoding.Default)
                    For intZaehler = 0 To intAnzahlZeilen_Abverkauf - 1

                        Export_Erfolgt = True

                        If G_DOEVENTS_AKTIV Then
                            Application.DoEvents()
                        End If

                        '                   ################################################
                        '                   ################################################
                        ' 115 SAP BUCHUNGEN
                        '                 ########################################
                        StatusBar1.Text = strGlobalText(1, 173) & " " & strFilename_Textdatei & " " & intZaehler + 1 & "/" & intAnzahlZeilen_Abverkauf & " (I/IV)"

                        ' Filiale
                        strZeileninhalt = NullwertString(objTabelleNEU.Rows(intZaehler)("Filiale"))

                        ' Vorfallcode
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("Vorfallcode"))

                        ' Buchungsschlüssel
                        If CDbl(objTabelleNEU.Rows(intZaehler)("BarBetrag")) + CDbl(objTabelleNEU.Rows(intZaehler)("UnBarBetrag")) > 0 Then
                            ' Key "50" for a positive sum of cash and non-cash amounts, "40" for
                            ' zero or negative; the amount field later holds the absolute sum.
                            ' Example: BarBetrag 10 and UnBarBetrag -25 give "40" and amount 15.
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & "50"
                        Else
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & "40"
                        End If

                        ' Bar / Unbar
                        If CDbl(objTabelleNEU.Rows(intZaehler)("BarBetrag")) <> 0 Then
                            ' Any non-zero cash amount gives BAR, even if a non-cash amount is
                            ' also present.
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & "BAR"
                        Else
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & "UNBAR"
                        End If

                        ' Steuerkennzahl
                        dSteuersatz = objTabelleNEU.Rows(intZaehler)("Steuersatz")
                        ' As in section 1, strSteuerID is reset before this lookup, so a tax rate
                        ' without a table entry gives "0".
                        strSteuerID = "0"
                        uebertragLoopCounter = 0
                        While uebertragLoopCounter <= 9
                            If Not Ischnull(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                If IsNumeric(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                    If dSteuersatz = strSAPSteuer(uebertragLoopCounter, 1) Then
                                        strSteuerID = strSAPSteuer(uebertragLoopCounter, 2)
                                        If Ischnull(strSAPSteuer(uebertragLoopCounter, 2)) Then
                                            strSteuerID = "0"
                                        End If
                                    End If
                                End If
                            End If
                            uebertragLoopCounter = uebertragLoopCounter + 1
                        End While
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & strSteuerID

                        ' Betrag
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & Math.Abs(CDbl(objTabelleNEU.Rows(intZaehler)("BarBetrag")) + CDbl(objTabelleNEU.Rows(intZaehler)("UnBarBetrag")))

                        ' PSP mit Normierung
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("Lagerort")) & "." & NullwertString(objTabelleNEU.Rows(intZaehler)("Buchungskonto"))

                        ' SAP-Datum
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & SAP_Datum(objTabelleNEU.Rows(intZaehler)("Datum"))

                        ' Buchungstext 
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("Buchungstext"))

                        ' Bemerkung, leer wenn nicht vorhanden
                        If Ischnull(objTabelleNEU.Rows(intZaehler)("Bemerkung")) Then
                            ' A null Bemerkung still adds the separator, so every line has the
                            ' same number of fields; otherwise at most 50 characters are written.
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen
                        Else
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & Mid(objTabelleNEU.Rows(intZaehler)("Bemerkung"), 1, 50)
                        End If

                        ' Buchung
                        objTabelleNEU.Rows(intZaehler).BeginEdit()
                        objTabelleNEU.Rows(intZaehler)("Export") = 1
                        objTabelleNEU.Rows(intZaehler)("Exportdatum") = DateTime.Today
                        objTabelleNEU.Rows(intZaehler)("Exportzeit") = DateTime.Now
                        objTabelleNEU.Rows(intZaehler).EndEdit()

                        Try
                            If MSDE Then
                                SQL_objDAdapter2.Update(objDSet2, "Buchungen")
                            Else
                                objDAdapter2.Update(objDSet2, "Buchungen")
                            End If
                        Catch ex As System.Exception
                            MsgBox(Err.Number & ": " & Err.Description)
                            objTabelleNEU.Rows(intZaehler).RejectChanges()
                            Export_Error = True
                            ' Continue For skips the write, so a booking whose flag could not be
                            ' saved is not in the file and is offered again on the next run.
                            Continue For
                        End Try

                        objStreamWriter_Textdatei.WriteLine(strZeileninhalt)
                    Next intZaehler
                End If
            End If

            ' Export IV Buchungen EC Umsätze >>>

            If sammeldatenSAPabverkaufszeilenBenutzen And Not InStr(strWas, "2", CompareMethod.Text) <= 0 Then

                ' Selects exactly the EC bookings that the single-booking query left out.
                strAbfrage2 = "(Export = 0 OR isnull(Export)) AND (iStatus1 <> 0 and ucase(UnbarTyp) = 'EC')"

                ' Produces one result row per combination of Datum, Filiale and iStatus1. Cash and
                ' non-cash amounts are summed, and the other columns come from last() over the
                ' group. Example: two EC bookings of one branch, day and iStatus1 with non-cash
                ' amounts 20 and 30 give a single line with key "50", UNBAR and amount 50.
                bErg = NeueDBVerbindung("Buchungen", "SELECT Filiale, last(Vorfallcode) as Vorfallcode, sum(BarBetrag) as Barsumme, sum(unBarBetrag) as Unbarsumme, last(Steuersatz) as Steuersatz, last(Lagerort) as Lagerort, last(Buchungskonto) as Buchungskonto, Datum, last(Buchungstext) as Buchungstext, last(Bemerkung) as Bemerkung " & _
                                        " FROM Buchungen WHERE " & strAbfrage2 & JahrAb & " GROUP BY Datum, Filiale, iStatus1")

                objTabelleNEU = objDSet2.Tables("Buchungen")
                intAnzahlZeilen_Abverkauf = objTabelleNEU.Rows.Count
                If intAnzahlZeilen_Abverkauf > 0 Then
                    Export_OK = True
                    ' Opens the shared file only if the single-booking part found no rows;
                    ' otherwise the file and writer already open are reused.
                    If sammeldateiGeoeffnet = False Then
                        strFilename_Textdatei = SAPExportDateiName(strSAPBUExport, 1)
                        Try
                            objFileStream_Textdatei = New FileStream(strFilename_Textdatei, FileMode.Create)
                        Catch ex As System.Exception
                            Export_OK = False
                            Export_Error = True
                            Sperren_Freigeben(True)
                            MsgBox("(3) Fehler Nr. " & Err.Number & ": " & Err.Description)
                            Exit Function
                        End Try
                    End If
                    sammeldateiGeoeffnet = True
                End If
                If intAnzahlZeilen_Abverkauf > 0 And Export_OK Then
                    ' The writer already exists when the single-booking part had rows; it is
                    ' created here only when this part opened the file.
                    If objStreamWriter_Textdatei Is Nothing Then
                        objStreamWriter_Textdatei = New StreamWriter(objFileStream_Textdatei, System.Text.Encoding.Default)
                    End If
                    For intZaehler = 0 To intAnzahlZeilen_Abverkauf - 1

                        Export_Erfolgt = True

                        If G_DOEVENTS_AKTIV Then
                            Application.DoEvents()
                        End If

                        '                   ################################################
                        '                   ################################################
                        ' 115 SAP BUCHUNGEN
                        '                 ########################################
                        StatusBar1.Text = strGlobalText(1, 173) & " " & strFilename_Textdatei & " " & intZaehler + 1 & "/" & intAnzahlZeilen_Abverkauf & " (IIa/IV)"

                        ' Filiale
                        strZeileninhalt = NullwertString(objTabelleNEU.Rows(intZaehler)("Filiale"))

                        ' Vorfallcode
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("Vorfallcode"))

                        ' Buchungsschlüssel
                        If CDbl(objTabelleNEU.Rows(intZaehler)("Barsumme")) + CDbl(objTabelleNEU.Rows(intZaehler)("UnBarsumme")) > 0 Then
                            ' Same key rule as for single bookings, applied to the group sums.
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & "50"
                        Else
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & "40"
                        End If

                        ' Bar / Unbar
                        If CDbl(objTabelleNEU.Rows(intZaehler)("Barsumme")) <> 0 Then
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & "BAR"
                        Else
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & "UNBAR"
                        End If

                        ' Steuerkennzahl
                        dSteuersatz = objTabelleNEU.Rows(intZaehler)("Steuersatz")
                        strSteuerID = "0"
                        uebertragLoopCounter = 0
                        While uebertragLoopCounter <= 9
                            If Not Ischnull(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                If IsNumeric(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                    If dSteuersatz = strSAPSteuer(uebertragLoopCounter, 1) Then
                                        strSteuerID = strSAPSteuer(uebertragLoopCounter, 2)
                                        If Ischnull(strSAPSteuer(uebertragLoopCounter, 2)) Then
                                            strSteuerID = "0"
                                        End If
                                    End If
                                End If
                            End If
                            uebertragLoopCounter = uebertragLoopCounter + 1
                        End While
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & strSteuerID

                        ' Betrag
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & Math.Abs(CDbl(objTabelleNEU.Rows(intZaehler)("Barsumme")) + CDbl(objTabelleNEU.Rows(intZaehler)("UnBarsumme")))

                        ' PSP mit Normierung
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("Lagerort")) & "." & NullwertString(objTabelleNEU.Rows(intZaehler)("Buchungskonto"))

                        ' SAP-Datum
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & SAP_Datum(objTabelleNEU.Rows(intZaehler)("Datum"))

                        ' Buchungstext 
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("Buchungstext"))

                        ' The remark field stays empty for summed lines, but its separator is
                        ' still written so the layout matches the single-booking lines.
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen

                        ' The grouped result rows are not flagged; the next part flags the
                        ' underlying bookings.
                        objStreamWriter_Textdatei.WriteLine(strZeileninhalt)
                    Next intZaehler
                End If
            End If

            ' Reloads the same EC bookings one by one, with the same filter, to flag each as
            ' exported after their sums have been written.
            If sammeldatenSAPabverkaufszeilenBenutzen And Not InStr(strWas, "2", CompareMethod.Text) <= 0 Then

                strAbfrage2 = "(Export = 0 OR isnull(Export)) AND (iStatus1 <> 0 and ucase(UnbarTyp) = 'EC')"
                bErg = NeueDBVerbindung("Buchungen", "SELECT * FROM Buchungen WHERE " & strAbfrage2 & JahrAb)
                objTabelleNEU = objDSet2.Tables("Buchungen")
                intAnzahlZeilen_Abverkauf = objTabelleNEU.Rows.Count
                ' No file is written here; the status text still shows the name of the shared
                ' file.
                If intAnzahlZeilen_Abverkauf > 0 Then
                    For intZaehler = 0 To intAnzahlZeilen_Abverkauf - 1

                        If G_DOEVENTS_AKTIV Then
                            Application.DoEvents()
                        End If

                        '                   ################################################
                        '                   ################################################
                        ' 115 SAP BUCHUNGEN
                        '                 ########################################
                        StatusBar1.Text = strGlobalText(1, 173) & " " & strFilename_Textdatei & " " & intZaehler + 1 & "/" & intAnzahlZeilen_Abverkauf & " (IIb/IV)"

                        ' Buchung
                        objTabelleNEU.Rows(intZaehler).BeginEdit()
                        objTabelleNEU.Rows(intZaehler)("Export") = 1
                        objTabelleNEU.Rows(intZaehler)("Exportdatum") = DateTime.Today
                        objTabelleNEU.Rows(intZaehler)("Exportzeit") = DateTime.Now
                        objTabelleNEU.Rows(intZaehler).EndEdit()

                        Try
                            If MSDE Then
                                SQL_objDAdapter2.Update(objDSet2, "Buchungen")
                            Else
                                objDAdapter2.Update(objDSet2, "Buchungen")
                            End If
                        Catch ex As System.Exception
                            ' Errors here only show a message; the row is not undone and
                            ' Export_Error is not set.
                            MsgBox(Err.Number & ": " & Err.Description)
                        End Try

                    Next intZaehler
                End If
            End If

            ' Export III Abverkaufsdaten, die nicht einzeln exportiert werden >>>

            If Not InStr(strWas, "2", CompareMethod.Text) <= 0 Then
                '       1.Kopf für "Downloaddatei" (_strFilename_Textdatei) anlegen und mit abverkaufsdaten füllen

                strAbfrage2 = "(ucase(Zahlart) <> 'LIEF' or (ucase(Zahlart) = 'LIEF' and Filialverkauf and ucase(LSTyp) <> 'RETOURE')) and (Export = 0 OR isnull(Export))"
                ' Selects the sales that the deliveries section does not export one by one: every
                ' payment type other than LIEF, plus LIEF rows that are branch sales and not of
                ' LSTyp RETOURE.
                bErg = NeueDBVerbindung(strGlobalAbverkaufsTabelle, "SELECT * FROM " & strGlobalAbverkaufsTabelle & " WHERE " & strAbfrage2 & JahrAb)

                objTabelleNEU = objDSet2.Tables(strGlobalAbverkaufsTabelle)
                intAnzahlZeilen_Abverkauf = objTabelleNEU.Rows.Count

                ' Eigene Tabelle Abverkauf_Buchungen_SAP leeren !!

                bErg = NeueDBVerbindung2("Abverkauf_Buchungen_SAP", "SELECT * FROM Abverkauf_Buchungen_SAP")

                ' NeueDBVerbindung2 loads the helper table into objDSet3, separate from objDSet2,
                ' so it stays available while objTabelleNEU holds the sales rows.
                objTabAbver = objDSet3.Tables("Abverkauf_Buchungen_SAP")

                ' Delete only marks rows as deleted and keeps them in the collection, so the index
                ' loop reaches every row. The following Update removes them from the database, so
                ' the sums below contain only rows from this run.
                For lngZaehler = 0 To objTabAbver.Rows.Count - 1
                    objTabAbver.Rows(lngZaehler).Delete()
                Next lngZaehler

                If (MSDE) Then
                    SQL_objDAdapter3.Update(objDSet3, "Abverkauf_Buchungen_SAP")
                Else
                    objDAdapter3.Update(objDSet3, "Abverkauf_Buchungen_SAP")
                End If

                ' Starts at -1 so the first helper row gets Zaehler 0. Each branch-sale delivery
                ' uses two numbers, every other sale one.
                lngAnzahlAbverkauf = -1

                If intAnzahlZeilen_Abverkauf > 0 Then

                    For intZaehler = 0 To intAnzahlZeilen_Abverkauf - 1

                        ' Counts as exported output, although the sale only reaches the file later
                        ' as part of a summed line.
                        Export_Erfolgt = True

                        If G_DOEVENTS_AKTIV Then
                            Application.DoEvents()
                        End If

                        StatusBar1.Text = strGlobalText(1, 173) & " " & intZaehler + 1 & "/" & intAnzahlZeilen_Abverkauf & " (III/IV)"


                        bFilialverkauf_Lieferung = False

                        ' Only LIEF rows that are branch sales pass the query, so this branch
                        ' handles exactly those, each becoming a pair of helper rows. The Else
                        ' branch handles all other payment types.
                        If UCase(objTabelleNEU.Rows(intZaehler)("Zahlart")) = "LIEF" And objTabelleNEU.Rows(intZaehler)("Filialverkauf") Then
                            bFilialverkauf_Lieferung = True

                            lngAnzahlAbverkauf = lngAnzahlAbverkauf + 1

                            Importdatenzeilen_Abverkauf(0) = lngAnzahlAbverkauf

                            ' Lagerort = Filiale Besteller !!!!
                            Importdatenzeilen_Abverkauf(1) = NullwertString(objTabelleNEU.Rows(intZaehler)("Filiale"))

                            ' Sachkontenziffer = Warenschein 

                            Importdatenzeilen_Abverkauf(2) = NullwertString(objTabelleNEU.Rows(intZaehler)("WGElement"))

                            ' Berechnung 

                            dMenge = 0
                            dEinstandspreis = 0
                            ' Quantity and purchase price fall back to 0 when null or non-numeric,
                            ' which makes the amount 0.
                            If Not Ischnull(objTabelleNEU.Rows(intZaehler)("Menge")) Then
                                If IsNumeric(objTabelleNEU.Rows(intZaehler)("Menge")) Then
                                    dMenge = objTabelleNEU.Rows(intZaehler)("Menge")
                                End If
                            End If
                            If Not Ischnull(objTabelleNEU.Rows(intZaehler)("EKPreis")) Then
                                If IsNumeric(objTabelleNEU.Rows(intZaehler)("EKPreis")) Then
                                    dEinstandspreis = objTabelleNEU.Rows(intZaehler)("EKPreis")
                                End If
                            End If
                            ' Amount at purchase price. Example: Menge 4 and EKPreis 2.5 give 10,
                            ' so the main row gets "50", the counter row "40", and both carry
                            ' amount 10. Menge -2 gives -5, so the main row gets "40", the counter
                            ' row "50", and both carry amount 5.
                            dMengeMalPreis = dEinstandspreis * dMenge
                            ' Vorzeichen und "Differenz"-Beträge #########################################################
                            ' Dreher Filiale an Filialverkauf
                            If dMengeMalPreis >= 0 Then
                                Importdatenzeilen_Abverkauf(3) = "50"
                            Else
                                Importdatenzeilen_Abverkauf(3) = "40"
                            End If
                            ' Branch-sale deliveries are always booked as non-cash.
                            Importdatenzeilen_Abverkauf(4) = "UNBAR"
                            dSteuersatz = objTabelleNEU.Rows(intZaehler)("Steuer")
                            strSteuerID = "0"
                            uebertragLoopCounter = 0
                            While uebertragLoopCounter <= 9
                                If Not Ischnull(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                    If IsNumeric(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                        If dSteuersatz = strSAPSteuer(uebertragLoopCounter, 1) Then
                                            strSteuerID = strSAPSteuer(uebertragLoopCounter, 2)
                                            If Ischnull(strSAPSteuer(uebertragLoopCounter, 2)) Then
                                                strSteuerID = "0"
                                            End If
                                        End If
                                    End If
                                End If
                                uebertragLoopCounter = uebertragLoopCounter + 1
                            End While
                            Importdatenzeilen_Abverkauf(5) = strSteuerID
                            Importdatenzeilen_Abverkauf(6) = Math.Abs(dMengeMalPreis)
                            ' Kunde
                            Kundennummer = NullwertString(objTabelleNEU.Rows(intZaehler)("Kunde"))
                            ' A customer number longer than 4 characters is cut to its first
                            ' character plus characters 10 to 12, so "K12345678901" becomes
                            ' "K901". A number of 5 to 9 characters keeps only its first
                            ' character, because Mid past the end returns an empty string.
                            If Len(Kundennummer) > 4 Then
                                Kundennummer = Mid(Kundennummer, 1, 1) & Mid(Kundennummer, 10, 3)
                            End If
                            ' When the shortened customer number differs from Filiale, ignoring
                            ' case, the PSP field is Lagerort.WGInfo; when they are equal, it is
                            ' the shortened customer number itself.
                            If (UCase(objTabelleNEU.Rows(intZaehler)("Filiale"))) <> UCase(Kundennummer) Then
                                ' PSP mit Normierung
                                Importdatenzeilen_Abverkauf(7) = NullwertString(objTabelleNEU.Rows(intZaehler)("Lagerort")) & "." & NullwertString(objTabelleNEU.Rows(intZaehler)("WGInfo"))
                            Else
                                ' PSP mit Normierung
                                Importdatenzeilen_Abverkauf(7) = NullwertString(Kundennummer)
                            End If

                            Importdatenzeilen_Abverkauf(8) = SAP_Datum(objTabelleNEU.Rows(intZaehler)("Datum"))
                            ' Both rows of the pair carry the text strGlobalText(1, 258).
                            Importdatenzeilen_Abverkauf(9) = strGlobalText(1, 258)

                            ' weitere Zeile für "Differenz"-Beträge >>>
                            lngAnzahlAbverkauf = lngAnzahlAbverkauf + 1
                            ' The counter row takes the next Zaehler value.
                            ImportdatenzeilenAbverk1(0) = lngAnzahlAbverkauf
                            ' RechnungsEmpfänger immer Filiale Besteller !!!!
                            Kundennummer = NullwertString(objTabelleNEU.Rows(intZaehler)("Kunde"))

                            ' Same shortening as above, repeated because Kundennummer has just
                            ' been reread in full.
                            If Len(Kundennummer) > 4 Then
                                Kundennummer = Mid(Kundennummer, 1, 1) & Mid(Kundennummer, 10, 3)
                            End If

                            ' The counter row is booked on the shortened customer number, while
                            ' its PSP field gets the full, unshortened Kunde.
                            ImportdatenzeilenAbverk1(1) = Kundennummer

                            ImportdatenzeilenAbverk1(2) = NullwertString(objTabelleNEU.Rows(intZaehler)("WGElement"))

                            ' Opposite sign to the main row, so the pair offsets; an amount of 0
                            ' gives "50" for the main row and "40" here.
                            If dMengeMalPreis >= 0 Then
                                ImportdatenzeilenAbverk1(3) = "40"
                            Else
                                ImportdatenzeilenAbverk1(3) = "50"
                            End If

                            ImportdatenzeilenAbverk1(4) = "UNBAR"
                            ' Tax key and amount are the same as in the main row.
                            ImportdatenzeilenAbverk1(5) = strSteuerID
                            ImportdatenzeilenAbverk1(6) = Math.Abs(dMengeMalPreis)

                            ' RechnungsEmpfänger immer Filiale Besteller !!!!
                            ImportdatenzeilenAbverk1(7) = NullwertString(objTabelleNEU.Rows(intZaehler)("Kunde"))

                            ImportdatenzeilenAbverk1(8) = SAP_Datum(objTabelleNEU.Rows(intZaehler)("Datum"))
                            ImportdatenzeilenAbverk1(9) = strGlobalText(1, 258)


                            ' Ende Differenz <<<<<
                            '###########################################################################################
                        Else


                            ' Every other sale becomes a single helper row.
                            lngAnzahlAbverkauf = lngAnzahlAbverkauf + 1

                            Importdatenzeilen_Abverkauf(0) = lngAnzahlAbverkauf
                            ' Lagerort = Filiale Besteller !!!!
                            Importdatenzeilen_Abverkauf(1) = NullwertString(objTabelleNEU.Rows(intZaehler)("Filiale"))

                            ' Sachkontenziffer = Warenschein 

                            Importdatenzeilen_Abverkauf(2) = NullwertString(objTabelleNEU.Rows(intZaehler)("WGBereich"))

                            ' Zahlart
                            ' "BAR" = Bar, sonst Unbar

                            strLagerort = objTabelleNEU.Rows(intZaehler)("Zahlart")

                            ' Vorzeichen und "Bar/Unbar"
                            If CDbl(objTabelleNEU.Rows(intZaehler)("Gesamtpreis")) >= 0 Then
                                ' Here a non-negative Gesamtpreis gives "40" and a negative one
                                ' "50", the reverse of the mapping for the main row of a
                                ' branch-sale delivery. The amount field takes the absolute value.
                                Importdatenzeilen_Abverkauf(3) = "40"
                            Else
                                Importdatenzeilen_Abverkauf(3) = "50"
                            End If

                            ' strLagerort only holds the Zahlart here; the value BAR gives BAR and
                            ' every other payment type gives UNBAR.
                            If UCase(strLagerort) = "BAR" Then
                                Importdatenzeilen_Abverkauf(4) = "BAR"
                            Else
                                Importdatenzeilen_Abverkauf(4) = "UNBAR"
                            End If

                            dSteuersatz = objTabelleNEU.Rows(intZaehler)("Steuer")
                            strSteuerID = "0"
                            uebertragLoopCounter = 0
                            While uebertragLoopCounter <= 9
                                If Not Ischnull(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                    If IsNumeric(strSAPSteuer(uebertragLoopCounter, 1)) Then
                                        If dSteuersatz = strSAPSteuer(uebertragLoopCounter, 1) Then
                                            strSteuerID = strSAPSteuer(uebertragLoopCounter, 2)
                                            If Ischnull(strSAPSteuer(uebertragLoopCounter, 2)) Then
                                                strSteuerID = "0"
                                            End If
                                        End If
                                    End If
                                End If
                                uebertragLoopCounter = uebertragLoopCounter + 1
                            End While
                            Importdatenzeilen_Abverkauf(5) = strSteuerID

                            Importdatenzeilen_Abverkauf(6) = Math.Abs(objTabelleNEU.Rows(intZaehler)("Gesamtpreis"))

                            ' Lagerort
                            ' PSP mit Normierung
                            Importdatenzeilen_Abverkauf(7) = NullwertString(objTabelleNEU.Rows(intZaehler)("Lagerort")) & "." & NullwertString(objTabelleNEU.Rows(intZaehler)("WGInfo"))
                            Importdatenzeilen_Abverkauf(8) = SAP_Datum(objTabelleNEU.Rows(intZaehler)("Datum"))
                            ' Single sales carry the text strGlobalText(1, 203), which differs
                            ' from the branch-sale text, and Buchungstext is one of the grouping
                            ' columns.
                            Importdatenzeilen_Abverkauf(9) = strGlobalText(1, 203)
                        End If

                        ' Abverkaufstabelle
                        objTabelleNEU.Rows(intZaehler).BeginEdit()
                        ' As elsewhere, the sale is flagged and saved before its helper rows are
                        ' added. On failure, Continue For keeps the unflagged sale out of the
                        ' sums.
                        objTabelleNEU.Rows(intZaehler)("Export") = 1
                        objTabelleNEU.Rows(intZaehler)("Exportdatum") = DateTime.Today
                        objTabelleNEU.Rows(intZaehler)("Exportzeit") = DateTime.Now
                        objTabelleNEU.Rows(intZaehler).EndEdit()

                        Try
                            If MSDE Then
                                SQL_objDAdapter2.Update(objDSet2, strGlobalAbverkaufsTabelle)
                            Else
                                objDAdapter2.Update(objDSet2, strGlobalAbverkaufsTabelle)
                            End If
                        Catch ex As System.Exception
                            MsgBox(Err.Number & ": " & Err.Description)
                            objTabelleNEU.Rows(intZaehler).RejectChanges()
                            Export_Error = True
                            Continue For
                        End Try

                        ' Abverkauf_Buchungen_SAP-Tabelle
                        objZeile = objTabAbver.NewRow()
                        ' All ten fields are overwritten for every sale, so no value from a
                        ' previous iteration reaches the new row.
                        objZeile("Zaehler") = Importdatenzeilen_Abverkauf(0)
                        objZeile("Lagerort") = Importdatenzeilen_Abverkauf(1)
                        objZeile("GVC") = Importdatenzeilen_Abverkauf(2)
                        objZeile("Vorzeichen") = Importdatenzeilen_Abverkauf(3)
                        objZeile("ZA") = Importdatenzeilen_Abverkauf(4)
                        objZeile("Steuerkey") = Importdatenzeilen_Abverkauf(5)
                        objZeile("Gesamtbetrag") = Importdatenzeilen_Abverkauf(6)
                        objZeile("PSPmitNorm") = Importdatenzeilen_Abverkauf(7)
                        objZeile("SAPDatum") = Importdatenzeilen_Abverkauf(8)
                        objZeile("Buchungstext") = Importdatenzeilen_Abverkauf(9)

                        Try
                            ' A failed Add only shows a message; Export_Error is not set.
                            objTabAbver.Rows.Add(objZeile)
                        Catch ex As System.Exception
                            MsgBox(Err.Number & ": " & Err.Description)
                        End Try

                        ' The counter buffer is only read when bFilialverkauf_Lieferung was set
                        ' for this sale, so its contents from earlier sales never reach a
                        ' non-delivery row.
                        If bFilialverkauf_Lieferung Then
                            ' Abverkauf_Buchungen_SAP-Tabelle
                            objZeile = objTabAbver.NewRow()
                            objZeile("Zaehler") = ImportdatenzeilenAbverk1(0)
                            objZeile("Lagerort") = ImportdatenzeilenAbverk1(1)
                            objZeile("GVC") = ImportdatenzeilenAbverk1(2)
                            objZeile("Vorzeichen") = ImportdatenzeilenAbverk1(3)
                            objZeile("ZA") = ImportdatenzeilenAbverk1(4)
                            objZeile("Steuerkey") = ImportdatenzeilenAbverk1(5)
                            objZeile("Gesamtbetrag") = ImportdatenzeilenAbverk1(6)
                            objZeile("PSPmitNorm") = ImportdatenzeilenAbverk1(7)
                            objZeile("SAPDatum") = ImportdatenzeilenAbverk1(8)
                            objZeile("Buchungstext") = ImportdatenzeilenAbverk1(9)

                            ' Abverkauf_Buchungen_SAP-Tabelle
                            Try
                                objTabAbver.Rows.Add(objZeile)
                            Catch ex As System.Exception
                                MsgBox(Err.Number & ": " & Err.Description)
                            End Try
                        End If

                        ' The helper rows are saved after each sale, because the summary below
                        ' queries the database table and not objDSet3.
                        If (MSDE) Then
                            SQL_objDAdapter3.Update(objDSet3, "Abverkauf_Buchungen_SAP")
                        Else
                            objDAdapter3.Update(objDSet3, "Abverkauf_Buchungen_SAP")
                        End If
                    Next intZaehler
                End If
                ' Eigene Tabelle Abverkauf_Buchungen_SAP ausgeben !!


                ' Abverkauf_Buchungen_SAP ermittelt und intern gefüllt !!!
                '       die Zeilen wegschreiben !
                If Not InStr(strWas, "2", CompareMethod.Text) <= 0 Then
                    ' Grouping by every column except Zaehler and Gesamtbetrag merges helper rows
                    ' that differ only in counter and amount. Example: two rows with equal
                    ' Lagerort, GVC, Vorzeichen, ZA, Steuerkey, PSPmitNorm, SAPDatum and
                    ' Buchungstext and amounts 10 and 15 give one line with 25.
                    strAbfrage2 = " group by Lagerort, GVC, Vorzeichen, ZA, Steuerkey, PSPmitNorm, SAPDatum, Buchungstext"
                    ' The grouped rows are loaded into objDSet2 under the helper table's name and
                    ' are only read, never written back.
                    bErg = NeueDBVerbindung("Abverkauf_Buchungen_SAP", "SELECT Lagerort, GVC, Vorzeichen, ZA, Steuerkey, sum(Gesamtbetrag) as Gesamtsumme, PSPmitNorm, SAPDatum, Buchungstext FROM Abverkauf_Buchungen_SAP" & strAbfrage2)

                    objTabelleNEU = objDSet2.Tables("Abverkauf_Buchungen_SAP")
                    intAnzahlZeilen_Abverkauf = objTabelleNEU.Rows.Count
                    If intAnzahlZeilen_Abverkauf > 0 Then
                        Export_OK = True
                        ' Opens the shared file only if none of the booking parts did.
                        If sammeldateiGeoeffnet = False Then
                            strFilename_Textdatei = SAPExportDateiName(strSAPBUExport, 1)
                            Try
                                objFileStream_Textdatei = New FileStream(strFilename_Textdatei, FileMode.Create)
                            Catch ex As System.Exception
                                Export_OK = False
                                Export_Error = True
                                Sperren_Freigeben(True)
                                MsgBox("(5) Fehler Nr. " & Err.Number & ": " & Err.Description)
                                Exit Function
                            End Try
                        End If
                        sammeldateiGeoeffnet = True
                    End If
                    If intAnzahlZeilen_Abverkauf > 0 And Export_OK Then
                        If objStreamWriter_Textdatei Is Nothing Then
                            objStreamWriter_Textdatei = New StreamWriter(objFileStream_Textdatei, System.Text.Encoding.Default)
                        End If
                        ' Line layout: Lagerort, GVC, Vorzeichen, ZA, Steuerkey, summed amount,
                        ' PSPmitNorm, SAPDatum and Buchungstext. SAPDatum is written as stored,
                        ' since it already went through SAP_Datum when the helper row was built.
                        For intZaehler = 0 To intAnzahlZeilen_Abverkauf - 1

                            Export_Erfolgt = True

                            If G_DOEVENTS_AKTIV Then
                                Application.DoEvents()
                            End If

                            '                  ################################################
                            '                  ################################################
                            ' 116 SAP BUCHUNGEN
                            '                 ########################################
                            StatusBar1.Text = strGlobalText(1, 173) & " " & strFilename_Textdatei & " " & intZaehler + 1 & "/" & intAnzahlZeilen_Abverkauf & " (IV/IV)"

                            ' Lagerort
                            strZeileninhalt = NullwertString(objTabelleNEU.Rows(intZaehler)("Lagerort"))

                            ' Sachkontenziffer
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("GVC"))

                            ' Vorzeichen der Sammelbuchung
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Vorzeichen")

                            ' Zahlart
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("ZA")

                            ' Steuerkennzahl
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Steuerkey")

                            ' Betrag
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Gesamtsumme")

                            ' PSP mit Normierung
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("PSPmitNorm"))

                            ' SAP-Datum
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("SAPDatum")

                            ' Buchungstext "Abverkaufsdaten"
                            strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & NullwertString(objTabelleNEU.Rows(intZaehler)("Buchungstext"))

                            objStreamWriter_Textdatei.WriteLine(strZeileninhalt)
                        Next intZaehler
                    End If
                End If
            End If

            ' Export II/III Buchungen schließen

            If Not InStr(strWas, "2", CompareMethod.Text) <= 0 Then
                ' Closes the shared file only if some part opened it, then backs it up under its
                ' own prefix. The Sperren_Freigeben(False) call at the start of the bookings
                ' section is undone here, even when no part had rows.
                If sammeldateiGeoeffnet Then
                    objStreamWriter_Textdatei.Close()
                    objStreamWriter_Textdatei = Nothing
                    objFileStream_Textdatei = Nothing
                    Dim backslash As Integer = InStrRev(strFilename_Textdatei, "\", , CompareMethod.Text)
                    Dim slash As Integer = InStrRev(strFilename_Textdatei, "/", , CompareMethod.Text)
                    If backslash > 0 Then
                        f_Name = "GARREZA_SAP_2BC_" & Mid(strFilename_Textdatei, backslash + 1)
                    ElseIf slash > 0 Then
                        f_Name = "GARREZA_SAP_2BC_" & Mid(strFilename_Textdatei, slash + 1)
                    Else
                        f_Name = "GARREZA_SAP_2BC"
                    End If
                    SichereDatei(strFilename_Textdatei, f_Name)
                End If
                Sperren_Freigeben(True)
            End If

            ' Export Bestellungen

            If Not InStr(strWas, "3", CompareMethod.Text) <= 0 Then

                ' Sperren setzen

                Sperren_Freigeben(False)


                ' The orders query has no JahrAb clause, so the previous-year option does not
                ' restrict orders.
                strAbfrage2 = "Export = 0 OR isnull(Export)"
                bErg = NeueDBVerbindung("Bestellungen", "SELECT * FROM Bestellungen WHERE " & strAbfrage2)

                objTabelleNEU = objDSet2.Tables("Bestellungen")
                intAnzahlZeilen_Abverkauf = objTabelleNEU.Rows.Count
                If intAnzahlZeilen_Abverkauf > 0 Then
                    Export_OK = True
                    strFilename_Textdatei = SAPExportDateiName(strSAPBSExport, 1)
                    Try
                        objFileStream_Textdatei = New FileStream(strFilename_Textdatei, FileMode.Create)
                    Catch ex As System.Exception
                        Export_OK = False
                        Export_Error = True
                        Sperren_Freigeben(True)
                        MsgBox("(7) Fehler Nr. " & Err.Number & ": " & Err.Description)
                        Exit Function
                    End Try
                End If
                If intAnzahlZeilen_Abverkauf > 0 And Export_OK Then
                    ' Order lines use their own separator, str_SAP_Bestell_Export_TrennZeichen.
                    ' Columns are written as read, without NullwertString and without SAP_Datum
                    ' for the order date. Layout: Filiale, Lagerort.frei1, ArtNr, Artbez,
                    ' Bestellungsnr, BestPos, Menge, Einzel_ek, ME, ArtBestNr, Bestelldatum,
                    ' Uhrzeit.
                    objStreamWriter_Textdatei = New StreamWriter(objFileStream_Textdatei, System.Text.Encoding.Default)
                    For intZaehler = 0 To intAnzahlZeilen_Abverkauf - 1

                        Export_Erfolgt = True

                        If G_DOEVENTS_AKTIV Then
                            Application.DoEvents()
                        End If

                        '                   ################################################
                        '                   ################################################
                        ' 117 SAP Bestellungen
                        '                 ########################################

                        StatusBar1.Text = strGlobalText(1, 173) & " " & strFilename_Textdatei & " " & intZaehler + 1 & "/" & intAnzahlZeilen_Abverkauf

                        ' Filiale
                        strZeileninhalt = objTabelleNEU.Rows(intZaehler)("Filiale")

                        ' Lagerort

                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Lagerort") & "." & objTabelleNEU.Rows(intZaehler)("frei1")

                        ' Artikelnummer

                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("ArtNr")

                        ' Artikel-Bezeichnung

                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Artbez")

                        ' Bestellnummer

                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Bestellungsnr")

                        ' Bestellpostion

                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("BestPos")

                        ' Menge

                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Menge")

                        ' EK-Preis

                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Einzel_ek")

                        ' Einheit

                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("ME")

                        ' Artikel-Bestellnummer des Lieferanten

                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("ArtBestNr")

                        ' Bestelldatum
                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Bestelldatum")

                        ' Uhrzeit
                        strZeileninhalt = strZeileninhalt & str_SAP_Bestell_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Uhrzeit")

                        ' Flag, save, then write, in the same order as for deliveries, so a failed
                        ' save leaves the order both unflagged and out of the file.
                        objTabelleNEU.Rows(intZaehler).BeginEdit()
                        objTabelleNEU.Rows(intZaehler)("Export") = 1
                        objTabelleNEU.Rows(intZaehler)("Exportdatum") = DateTime.Today
                        objTabelleNEU.Rows(intZaehler)("Exportzeit") = DateTime.Now
                        objTabelleNEU.Rows(intZaehler).EndEdit()

                        Try
                            If MSDE Then
                                SQL_objDAdapter2.Update(objDSet2, "Bestellungen")
                            Else
                                objDAdapter2.Update(objDSet2, "Bestellungen")
                            End If
                        Catch ex As System.Exception
                            MsgBox(Err.Number & ": " & Err.Description)
                            objTabelleNEU.Rows(intZaehler).RejectChanges()
                            Export_Error = True
                            Continue For
                        End Try

                        objStreamWriter_Textdatei.WriteLine(strZeileninhalt)
                    Next intZaehler
                    objStreamWriter_Textdatei.Close()
                    objStreamWriter_Textdatei = Nothing
                    objFileStream_Textdatei = Nothing
                    Dim backslash As Integer = InStrRev(strFilename_Textdatei, "\", , CompareMethod.Text)
                    Dim slash As Integer = InStrRev(strFilename_Textdatei, "/", , CompareMethod.Text)
                    If backslash > 0 Then
                        f_Name = "GARREZA_SAP_3A_" & Mid(strFilename_Textdatei, backslash + 1)
                    ElseIf slash > 0 Then
                        f_Name = "GARREZA_SAP_3A_" & Mid(strFilename_Textdatei, slash + 1)
                    Else
                        f_Name = "GARREZA_SAP_3A"
                    End If
                    SichereDatei(strFilename_Textdatei, f_Name)
                End If
                Sperren_Freigeben(True)
            End If

            ' Export Wareneingangsbuchungen

            If Not InStr(strWas, "4", CompareMethod.Text) <= 0 Then

                ' Sperren setzen

                Sperren_Freigeben(False)

                ' Only receipts whose order number and order position are both not blank after
                ' trimming are exported, and ORDER BY Datum, Uhrzeit puts the lines in time order.
                ' As with orders, there is no year filter. The ORDER BY sits inside strAbfrage2,
                ' so no further condition can be appended after it.
                strAbfrage2 = "(Export = 0 OR isnull(Export)) AND NOT isnull(BestellNummer) AND NOT isnull(BestellPosition) AND Trim$(BestellNummer) <> '' AND Trim$(BestellPosition) <> '' ORDER BY Datum,Uhrzeit ASC"
                bErg = NeueDBVerbindung("WEWA", "SELECT * FROM WEWA WHERE " & strAbfrage2)

                objTabelleNEU = objDSet2.Tables("WEWA")
                intAnzahlZeilen_Abverkauf = objTabelleNEU.Rows.Count
                If intAnzahlZeilen_Abverkauf > 0 Then
                    Export_OK = True
                    strFilename_Textdatei = SAPExportDateiName(strSAPWEExport, 1)
                    Try
                        objFileStream_Textdatei = New FileStream(strFilename_Textdatei, FileMode.Create)
                    Catch ex As System.Exception
                        Export_OK = False
                        Export_Error = True
                        Sperren_Freigeben(True)
                        MsgBox("(8) Fehler Nr. " & Err.Number & ": " & Err.Description)
                        Exit Function
                    End Try
                End If
                If intAnzahlZeilen_Abverkauf > 0 And Export_OK Then
                    objStreamWriter_Textdatei = New StreamWriter(objFileStream_Textdatei, System.Text.Encoding.Default)

                    ' Line layout: Filiale, ArtBezeichnung, SAP date, Menge, Artikelnr,
                    ' Lagerort.frei1, Debitor, BestellNummer, BestellPosition and the end-delivery
                    ' flag.
                    For intZaehler = 0 To intAnzahlZeilen_Abverkauf - 1

                        Export_Erfolgt = True

                        If G_DOEVENTS_AKTIV Then
                            Application.DoEvents()
                        End If

                        '                   ################################################
                        '                   ################################################
                        ' 118 SAP Wareneingänge
                        '                 ########################################

                        StatusBar1.Text = strGlobalText(1, 173) & " " & strFilename_Textdatei & " " & intZaehler + 1 & "/" & intAnzahlZeilen_Abverkauf

                        ' Filiale

                        strZeileninhalt = objTabelleNEU.Rows(intZaehler)("Filiale")

                        ' Artikelbezeichnung
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("ArtBezeichnung")


                        ' Datum

                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & SAP_Datum(objTabelleNEU.Rows(intZaehler)("Datum"))

                        ' Menge

                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Menge")

                        ' Artikelnummer

                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Artikelnr")

                        ' Lagerort

                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Lagerort") & "." & objTabelleNEU.Rows(intZaehler)("frei1")

                        ' Kundennummer = Debitor

                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("Debitor")

                        ' Bestellnummer

                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("BestellNummer")

                        ' Bestellpostion

                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & objTabelleNEU.Rows(intZaehler)("BestellPosition")

                        ' Endlieferkennzeichen

                        strEndlieferung = NullwertString(objTabelleNEU.Rows(intZaehler)("EndlieferKennzeichen"))

                        ' The stored flag "0" becomes "1" and "1" becomes "2"; any other value,
                        ' including an empty one, is written as "1".
                        If strEndlieferung = "0" Then
                            strEndlieferung_SAP = "1"
                        ElseIf strEndlieferung = "1" Then
                            strEndlieferung_SAP = "2"
                        Else
                            ' "Nicht erkannt"
                            strEndlieferung_SAP = "1"
                        End If
                        strZeileninhalt = strZeileninhalt & str_SAP_Export_TrennZeichen & strEndlieferung_SAP

                        objTabelleNEU.Rows(intZaehler).BeginEdit()
                        objTabelleNEU.Rows(intZaehler)("Export") = 1
                        objTabelleNEU.Rows(intZaehler)("Exportdatum") = DateTime.Today
                        objTabelleNEU.Rows(intZaehler)("Exportzeit") = DateTime.Now
                        objTabelleNEU.Rows(intZaehler).EndEdit()

                        Try
                            If MSDE Then
                                SQL_objDAdapter2.Update(objDSet2, "WEWA")
                            Else
                                objDAdapter2.Update(objDSet2, "WEWA")
                            End If
                        Catch ex As System.Exception
                            MsgBox(Err.Number & ": " & Err.Description)
                            objTabelleNEU.Rows(intZaehler).RejectChanges()
                            Export_Error = True
                            Continue For
                        End Try

                        objStreamWriter_Textdatei.WriteLine(strZeileninhalt)
                    Next intZaehler
                    objStreamWriter_Textdatei.Close()
                    objStreamWriter_Textdatei = Nothing
                    objFileStream_Textdatei = Nothing
                    Dim backslash As Integer = InStrRev(strFilename_Textdatei, "\", , CompareMethod.Text)
                    Dim slash As Integer = InStrRev(strFilename_Textdatei, "/", , CompareMethod.Text)
                    If backslash > 0 Then
                        f_Name = "GARREZA_SAP_4A_" & Mid(strFilename_Textdatei, backslash + 1)
                    ElseIf slash > 0 Then
                        f_Name = "GARREZA_SAP_4A_" & Mid(strFilename_Textdatei, slash + 1)
                    Else
                        f_Name = "GARREZA_SAP_4A"
                    End If
                    SichereDatei(strFilename_Textdatei, f_Name)
                End If
                Sperren_Freigeben(True)
            End If
        Catch
            ' Any exception from a section ends up here. The open writer, if any, is closed so its
            ' buffered lines reach the file, Sperren_Freigeben(True) is called, and the exception
            ' is rethrown unchanged, which skips the report below. Writers are set to Nothing
            ' after each regular close, so none is closed twice.
            If objStreamWriter_Textdatei IsNot Nothing Then objStreamWriter_Textdatei.Close()
            Sperren_Freigeben(True)
            Throw
        End Try

        ' Reset first so text from an earlier run does not remain. The early exits above return
        ' before this point and leave strAutoImportText as it was.
        fehlertext = ""
        strAutoImportText = ""
        ' Export_Erfolgt is true once any section processed a row, even one that failed, and
        ' selects text 210 over text 211. Export_Error appends text 209 in either case.
        If Export_Erfolgt Then
            If Export_Error Then
                fehlertext = strGlobalText(1, 209)
            End If
            ' In automatic mode the message goes into strAutoImportText instead of a dialog box;
            ' in the dialog, Chr(13) puts the error text on its own line.
            If bImportAutomatik Then
                strAutoImportText = strGlobalText(1, 210) & " " & fehlertext
            Else
                MsgBox(strGlobalText(1, 210) & Chr(13) & fehlertext)
            End If
        Else
            If Export_Error Then
                fehlertext = strGlobalText(1, 209)
            End If
            If bImportAutomatik Then
                strAutoImportText = strGlobalText(1, 211) & " " & fehlertext
            Else
                MsgBox(strGlobalText(1, 211) & Chr(13) & fehlertext)
            End If
        End If
    End Function

#End Region

#End Region

End Class
