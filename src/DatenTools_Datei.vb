' Imports one delimited text file into the database table InTabelle. Was chooses the record layout
' and the matching rule: grouped receipt lines ("A"), stock rows updated by date ("B"), cash-book
' periods replaced by evaluation time ("C"), and insert-only or replace-by-key imports ("D" to
' "H"). Each non-empty line is parsed into a DataRow of objDSet2, and the shared adapters write it
' back. Lines that fail go to the error file and, where kept, to the remainder file. Option
' Compare Text makes every string comparison here case-insensitive, including Was = "A" and the
' header tests.
Option Compare Text

Imports System.IO

Partial Module DatenTools

    ''' <summary>
    ''' Returns a status string. It is "NV" when the input cannot be opened and "NE" when the error
    ''' or remainder file cannot be created. Otherwise it is the prefix tStandardKZ followed by "OK"
    ''' or "ERR (a/b)". frmForm is used only for its status bar text. The error and remainder files
    ''' are recreated on every call and removed at the end when empty. Once the read loop has
    ''' finished, the input file tNeueDatei is deleted whether lines failed or not.
    ''' </summary>
    Public Function TextDateiInDatenbank(ByVal tNeueDatei As String, ByVal tNeueFehlerDatei As String, ByVal tNeueRestDatei As String, ByVal frmForm As Form1, ByVal InTabelle As String, ByVal Was As String) As String
        '*********************************************************************************************
        '* Import von (unsortierten) Verkaufsdaten aus DATALOG-Textdateien in die SQL-Datenbank      *
        '*  - Textdatei offnen                                                                       *
        '*  - Datenbank verbinden und Tabelle öffnen                                                 *
        '*  - Datensaetze einlesen                                                                   *
        '*      - Tabelle nach Schlüssel durchsuchen                                                 *
        '*      - Neuen Eintrag hinzufügen, falls Satz noch nicht existiert, oder                    *
        '*      - Eintrag mit gleichem Schlüssel änden                                               *
        '*  - Datenbankeinträge fortschreiben                                                        *
        '*********************************************************************************************
        Dim objTNew As DataRow
        ' objTNew holds the row being built and, in the "C" steps, also the top row read from a
        ' query. objTOld holds a matched existing row, which "B" edits in place and "F" deletes
        ' before adding its replacement.
        Dim objTOld As DataRow

        Dim tStandardKZ As String
        Dim tSatz As String
        Dim tFiliale As String
        Dim tKasse As String
        Dim tInfo As String
        Dim tDatum As String
        Dim tArtNr As String
        Dim tEKPreis As String
        Dim tDEKPreis As String
        ' In "B" these are the two stock figures of the current line. They are stored in
        ' aktBestand and bestBestand, and tTeilBestand also multiplies EK and DEK into Lagerwert
        ' and DLagerwert.
        Dim tTeilBestand As Double
        Dim tGesamtBestand As Double

        Dim tAktive(1) As Object
        Dim tRec(22) As String

        ' Every path that returns normally overwrites this value: "NV" and "NE" on the early
        ' exits, "OK" or "ERR" at the end.
        TextDateiInDatenbank = "NN"

        Dim bZeileAnfuegen As Boolean

        '* NUR zur Anzeige *
        Dim tVariable1 As String
        Dim tVariable2 As String
        Dim tVariable3 As String

        Dim tPraefix As String
        Dim tPlatzFuellstring As String
        ' Per-line state. It starts at -1. "C" increments it for each non-empty line, so the
        ' header line sees 0 and data lines see 1, 2 and so on. The other kinds set 1 for a line
        ' that builds or changes a row and 0 for one that does not. The per-line Catch and the
        ' final adapter write both test it.
        Dim tPrimStatus As Integer
        Dim tStueckZahl As Integer
        ' Header information that precedes failed lines in the remainder file. In "C" and in
        ' bracketed "B" it is the whole header line. In flat "B" it is a delimiter, Filiale, a
        ' delimiter and Datum, and it is appended to the failed line.
        Dim tFilInfo As String
        Dim tPrimaryKey As String
        Dim tKeyString As String
        Dim tFehlerTitel As String
        Dim tFehlerText As String
        Dim tAuswertDatum As Date
        Dim tAuswertZeit As Date
        Dim tSuchnach As String
        Dim tAktMonat As String
        Dim tAktJahr As String
        Dim tKassenName As String
        Dim tStatusText As String
        Dim tDatumVon As String
        Dim tDatumBis As String
        Dim tBuKaNummer As Long
        ' Becomes True once tFilInfo has gone to the remainder file. Flat "B" clears it whenever a
        ' line supplies a new Filiale and Datum, and bracketed "B" clears it at each header, so
        ' each section's header information is written once. "C" never clears it, so its header is
        ' written at most once per file.
        Dim tFirstGefunden As Boolean
        Dim tImportsWritten As Boolean
        Dim tNewFirstEntry As Boolean
        Dim tFound As Boolean
        Dim tIstVerkauf As Boolean
        Dim tFound1 As Boolean
        Dim tDoppelteVorgang As Boolean
        ' Key (prefix, Filiale, "-", field 3) of the receipt group now being collected in "A". The
        ' starting value "-" makes the first line open a group unless its own key is "-".
        Dim tFirst_Vorgang As String
        Dim tSekundaereBuchung As String
        Dim tZentraleBuchung As String
        ' Number of lines in tBonReOrg for the current group. The array is used from index 1, and
        ' element 0 stays empty after each ReDim tBonReOrg(0).
        Dim tBonReOrgCount As Long
        ' Delimiter count of the first data line only. "A" pads every line of the file on the
        ' basis of this single count.
        Dim tInhaltStellen As Long
        Dim tSollStellen As Long
        Dim tIDENTNR As Long
        Dim bNewSatz As Boolean
        Dim tEOF As Boolean
        Dim tErsterSatz As Boolean
        Dim tRestGeschrieben As Boolean
        Dim tReOrgFehler As Boolean

        '*********************************************************************************************
        '* ReOrg für Bonpositionen nach Bonnummern eingelesen
        '*********************************************************************************************
        Dim tBonReOrg() As String

        Dim tBestellNr As String
        Dim tBestPos As String
        Dim tBestelPos As Long
        Dim tArtikelEK As Double
        Dim tBestellungMenge As Double
        Dim tLfdNr As String
        Dim tInfoShift As Integer
        Dim tFehlerLength As Long
        Dim tRestDateiLength As Long
        Dim iKASUIDENTNR As Long
        Dim tDeleteTable As String
        Dim tTitelKZ As String
        Dim tAltesFormat As Boolean
        Dim ipv3version As Integer
        Dim tAktKopieLine As String
        Dim tDeleteDatei As String
        Dim strDelimiter As String
        Dim objDeleteStreamWriter As StreamWriter
        Dim objDeleteFileStream As FileStream
        Dim lStringArrayCount As Long
        Dim tKassIDENTNR As Long
        Dim bSurcharge As Boolean
        Dim tDeleteFlag As Boolean
        Dim objDeleteInStreamReader As StreamReader
        Dim objDeleteInFileStream As FileStream
        Dim tFilialverkauf As Boolean
        Dim tUhrZeit As String
        Dim tGewerbePrivat As Integer

        '*** Unbar
        Dim tUnbarSatzart As String
        Dim tUnbarTyp As String
        Dim tStatusCode1 As Integer
        Dim tStatusCode2 As Integer

        Dim tExport As String
        Dim tKopie As String
        Dim tExportzeit As String
        Dim tKopiezeit As String
        Dim tExportdatum As String
        Dim tKopiedatum As String

        Dim tLagerDatum As String
        Dim tVerwiesen As String
        Dim tVerlaufDatum As String
        Dim tFehlerBeschreibung As String
        Dim tZaehlerkennzeichen As String
        Dim tinAktiv As String
        Dim tFilialBez As String
        Dim tinBestellbar As String
        Dim tKZJa As String
        Dim tKZNein As String
        Dim tKZLeer As String
        Dim tLineCount As Long
        Dim tV3_Version As Boolean

        Dim tTextDateiVersion As String
        Dim tBonKennung As String
        Dim tArtikelDatum As String
        Dim tArtikelZeit As String

        Dim objStreamReader As StreamReader
        Dim objDatenstream As FileStream
        Dim objFehlerStreamWriter As StreamWriter
        Dim objRestStreamWriter As StreamWriter
        Dim objFehlerstream As FileStream
        Dim objReststream As FileStream

        ' The two figures of "ERR (a/b)". tFehler counts write failures with error number 5, and
        ' tFehlerDatei counts the other counted failures.
        Dim tFehler As Integer
        Dim tFehlerDatei As Integer
        Dim I As Integer
        Dim tSuchString As String
        Dim objAllOldRows() As DataRow

        '*** Datei jetzt öffnen, auf Fehler testen ***
        Try
            ' If the file is missing or locked, a message is shown and "NV" is returned before any
            ' output file is touched.
            objDatenstream = File.OpenRead(tNeueDatei)
        Catch ex As Exception
            MsgBox(strGlobalText(5, 8) & " " & tNeueDatei & " " & strGlobalText(5, 9), MsgBoxStyle.OkOnly)
            TextDateiInDatenbank = "NV"
            Exit Function
        End Try

        ' Error and remainder files left from an earlier run are deleted first, because
        ' FileMode.CreateNew below throws when the file already exists.
        If Len(Dir(tNeueFehlerDatei)) > 0 Then Kill(tNeueFehlerDatei)
        If Len(Dir(tNeueRestDatei)) > 0 Then Kill(tNeueRestDatei)

        '*** neue Dateien öffnen beschreiben ***
        Try
            ' The error file is created first. When creating the remainder file fails, the handler
            ' closes the error file's stream as well as the input stream before returning "NE".
            objFehlerstream = New FileStream(tNeueFehlerDatei, FileMode.CreateNew)
            objReststream = New FileStream(tNeueRestDatei, FileMode.CreateNew)
        Catch ex As Exception
            objDatenstream.Close()
            If objFehlerstream IsNot Nothing Then objFehlerstream.Close()
            MsgBox(strGlobalText(5, 10), MsgBoxStyle.OkOnly)
            TextDateiInDatenbank = "NE"
            Exit Function
        End Try

        ' Both writers and the reader use Encoding.Default. The emptiness test at the end
        ' subtracts this same encoding's preamble length, so the encodings must stay in step.
        objFehlerStreamWriter = New StreamWriter(objFehlerstream, System.Text.Encoding.Default)
        objRestStreamWriter = New StreamWriter(objReststream, System.Text.Encoding.Default)

        '*** Datei einlesen ***
        objStreamReader = New StreamReader(objDatenstream, System.Text.Encoding.Default)

        tFiliale = ""
        tDatum = ""

        tFehler = 0
        tFehlerDatei = 0

        tPrimStatus = -1
        tLineCount = 0

        tFirstGefunden = False

        tStandardKZ = "---"

        ' An optional first line starting with "***INFO***" is consumed here. The rest of that
        ' line plus " - " becomes the result prefix, so "***INFO***Lager" yields "Lager - OK".
        ' Without such a line the prefix stays "---" and a clean run returns "---OK".
        tSatz = objStreamReader.ReadLine
        If Left(tSatz, 10) = "***INFO***" Then
            tStandardKZ = Mid(tSatz, 11) & " - "
            ' When the marker is followed by " |", the 13th and 14th characters of the line are
            ' kept in tTextDateiVersion.
            If Left(tSatz, 12) = "***INFO*** |" Then
                tTextDateiVersion = Mid(tSatz, 13, 2)
            End If
            tSatz = objStreamReader.ReadLine
        End If

        ' Worked case: if the first data line has 30 delimiters, every "A" line gets 14 more, even
        ' a later line that already has more fields.
        tInhaltStellen = AnzahlTrennzeichen(tSatz, strImportTrennzeichen)

        tFirst_Vorgang = "-"
        tFound = True
        tImportsWritten = False
        tEOF = False
        tErsterSatz = True
        tIstVerkauf = False
        tBonReOrgCount = 0
        tReOrgFehler = False
        tAltesFormat = False
        tTitelKZ = ""

        ' Each pass handles the line already held in tSatz, and the next line is read at the
        ' bottom. A Nothing from ReadLine ends the loop. The Exit Do statements in the "C"
        ' branches also leave from here and go straight to the closing code.
        Do While Not tEOF

            If tSatz Is Nothing Then
                tEOF = True

                ' "A" writes rows only when a group changes, so the rows of the last receipt group
                ' are still pending in objDSet2 at this point. Before they are written, the
                ' group's buffered lines are copied to the remainder file if any of them failed.
                If Was = "A" And tIstVerkauf Then
                    If tReOrgFehler Then
                        For tIDENTNR = 1 To tBonReOrgCount
                            objRestStreamWriter.WriteLine(tBonReOrg(tIDENTNR))
                        Next
                    End If

                    ' A failed final write is only reported in a message box. It changes neither
                    ' error counter, so the result can still read OK.
                    Try
                        If MSDE Then
                            SQL_objDAdapter2.Update(objDSet2, InTabelle)
                        Else
                            objDAdapter2.Update(objDSet2, InTabelle)
                        End If

                        ' objTabelleNEU is cleared after every write. Each branch below reloads it
                        ' through NeueDBVerbindung and objDSet2.Tables before using it.
                        objTabelleNEU = Nothing
                    Catch ex As Exception
                        MsgBox("Fehler beim Speichern der Daten: (DA2_U_DS2_E) - " & ex.Message, MsgBoxStyle.OkOnly)
                    End Try
                End If

                Exit Do
            End If

            ' tRestGeschrieben keeps one line from being written twice to the remainder file when
            ' more than one error path handles it, for example the per-line Catch and the
            ' not-found path of "A".
            tRestGeschrieben = False

            ' A line that is empty after Trim_Spezial is skipped entirely: no row, no status bar
            ' update, and in "C" no step of tPrimStatus.
            tSatz = Trim_Spezial(tSatz)

            If Len(tSatz) > 0 Then

                tAktive(0) = ""
                tAktive(1) = ""

                ' The default is to add objTNew after parsing. Each kind sets this to False when
                ' its line only edits or deletes existing rows, is a header, is a duplicate, or
                ' has failed.
                bZeileAnfuegen = True

                Try
                    If Was = "A" Then

                        tIstVerkauf = True

                        '*** fehlende Spalten auffüllen ***
                        tSollStellen = 45
                        ' Worked example: with tInhaltStellen = 30 the line has 31 fields, so 45 -
                        ' 31 = 14 delimiters are appended, giving 45 fields. Lines whose
                        ' first-line count already reaches 44 delimiters are left unchanged.
                        If tInhaltStellen + 1 < tSollStellen Then
                            tPlatzFuellstring = ""
                            For I = 1 To tSollStellen - (tInhaltStellen + 1)
                                tPlatzFuellstring &= strImportTrennzeichen
                            Next
                            tSatz = tSatz & tPlatzFuellstring
                        End If

                        ' tPrimStatus is 1 before any field is converted, so a conversion error
                        ' below, such as CInt on a non-numeric field 20, is counted in
                        ' tFehlerDatei by the first Catch branch whenever tFound is True.
                        tPrimStatus = 1

                        tBonKennung = HoleEintrag(tSatz, 25, strImportTrennzeichen)

                        tNewFirstEntry = False
                        tNewFirstEntry = True

                        tFiliale = HoleEintrag(tSatz, 1, strImportTrennzeichen)
                        tKasse = HoleEintrag(tSatz, 2, strImportTrennzeichen)

                        tStueckZahl = CInt(HoleEintrag(tSatz, 20, strImportTrennzeichen))

                        ' An empty result from FindeZahl is replaced by "0", so EKPreis and
                        ' DEKPreis never receive an empty string.
                        tEKPreis = FindeZahl(HoleEintrag(tSatz, 21, strImportTrennzeichen), 0, 1)
                        If Len(tEKPreis) <= 0 Then tEKPreis = "0"

                        tDEKPreis = FindeZahl(HoleEintrag(tSatz, 22, strImportTrennzeichen), 0, 1)
                        If Len(tDEKPreis) <= 0 Then tDEKPreis = "0"

                        ' If the payment type in field 13 equals strRech1 or strLief1 (compared
                        ' through UCase), its upper-cased value and "_" are put in front of every
                        ' key. Such receipts then form groups separate from other receipts with
                        ' the same Filiale and number.
                        tPraefix = ""
                        If UCase(HoleEintrag(tSatz, 13, strImportTrennzeichen)) = UCase(strRech1) Or UCase(HoleEintrag(tSatz, 13, strImportTrennzeichen)) = UCase(strLief1) Then
                            tPraefix = UCase(HoleEintrag(tSatz, 13, strImportTrennzeichen)) & "_"
                        End If

                        ' Example: Filiale "12", field 3 "4711", field 20 "3" and no prefix give
                        ' tPrimaryKey "12-4711_3", while tKeyString and tZentraleBuchung are
                        ' "12-4711". With a prefix P all three start with "P_".
                        tPrimaryKey = tPraefix & tFiliale & "-" & HoleEintrag(tSatz, 3, strImportTrennzeichen) & "_" & HoleEintrag(tSatz, 20, strImportTrennzeichen)
                        tKeyString = tPraefix & tFiliale & "-" & HoleEintrag(tSatz, 3, strImportTrennzeichen)
                        tZentraleBuchung = tPraefix & tFiliale & "-" & HoleEintrag(tSatz, 3, strImportTrennzeichen)
                        tSekundaereBuchung = tKeyString

                        ' And binds before Or here. A group therefore opens when the key differs
                        ' from the one being collected, or when the key is the same and field 20
                        ' is 1 or -1. Lines of key 12-4711 with 1, 2 and 3 form one group. A
                        ' following 12-4711 line with 1 opens it again: the three rows are
                        ' flushed, then reloaded and deleted as the receipt's existing rows.
                        If tFirst_Vorgang <> tSekundaereBuchung Or tFirst_Vorgang = tSekundaereBuchung And Math.Abs(tStueckZahl) = 1 Then

                            ' The previous group's pending rows are written only once a group has
                            ' been collected. tErsterSatz is cleared after the first non-empty
                            ' line has been handled.
                            If Not tErsterSatz Then

                                If tReOrgFehler Then
                                    For tIDENTNR = 1 To tBonReOrgCount
                                        objRestStreamWriter.WriteLine(tBonReOrg(tIDENTNR))
                                    Next
                                End If

                                Try
                                    If MSDE Then
                                        SQL_objDAdapter2.Update(objDSet2, InTabelle)
                                    Else
                                        objDAdapter2.Update(objDSet2, InTabelle)
                                    End If

                                    objTabelleNEU = Nothing

                                Catch ex As Exception
                                    MsgBox("Fehler beim Speichern der Daten: (DA2_U_DS2_M) - " & ex.Message & "(" & Err.Number & ")", MsgBoxStyle.OkOnly)
                                End Try

                            End If

                            ' Group state is reset here, after the flush has used it. The new
                            ' group starts with an empty buffer and no error flag.
                            tReOrgFehler = False
                            ReDim tBonReOrg(0)
                            tBonReOrgCount = 0

                            ' Example for key "12-4711": a positive field 20 gives BonNr LIKE
                            ' '12-4711_%' and BonNr not LIKE '12-4711_-%', so "12-4711_3" matches
                            ' and "12-4711_-3" does not. A negative or zero field 20 selects only
                            ' the "12-4711_-" keys. Single quotes in the key are doubled for the
                            ' literal.
                            If tStueckZahl > 0 Then
                                tSuchString = "_%"
                                tSuchnach = "BonNr LIKE '" & Replace(tKeyString, "'", "''") & tSuchString & "'"

                                tSuchString = "_-%"
                                tSuchnach = tSuchnach & " and BonNr not LIKE '" & Replace(tKeyString, "'", "''") & tSuchString & "'"
                            Else
                                tSuchString = "_-%"
                                tSuchnach = "BonNr LIKE '" & Replace(tKeyString, "'", "''") & tSuchString & "'"
                            End If

                            ' The same filter text serves as the SQL WHERE clause here and,
                            ' further down, as the DataTable.Select expression on the loaded rows.
                            ' Any change must stay valid in both.
                            bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)

                            objTabelleNEU = objDSet2.Tables(InTabelle)

                            ' tFound is reset at each group start, so a failed lookup affects only
                            ' the lines of its own group.
                            tFirst_Vorgang = tSekundaereBuchung

                            tFound = True

                            ' These are cleared so that a group with no stored rows does not
                            ' inherit export or copy values from the previous group.
                            tExport = ""
                            tExportzeit = ""
                            tExportdatum = ""
                            tKopie = ""
                            tKopiezeit = ""
                            tKopiedatum = ""

                            If tNewFirstEntry Then

                                Try
                                    ' When the receipt already exists, the Export and Kopie values
                                    ' of the first found row are kept for the new rows. All found
                                    ' rows are then marked deleted. The deletions reach the
                                    ' database with the next flush, together with the group's new
                                    ' rows.
                                    objAllOldRows = objTabelleNEU.Select(tSuchnach)

                                    tFound1 = True

                                    If objAllOldRows.Length > 0 Then
                                        tDoppelteVorgang = False
                                        If tDoppelteVorgang Then
                                            tFound1 = False

                                            tFound = False
                                        End If
                                    Else
                                        tFound1 = False
                                    End If

                                    If tFound1 Then

                                        tExport = NullwertString(objAllOldRows(0).Item("Export"))
                                        tExportzeit = NullwertString(objAllOldRows(0).Item("Exportzeit"))
                                        tExportdatum = NullwertString(objAllOldRows(0).Item("Exportdatum"))

                                        tKopie = NullwertString(objAllOldRows(0).Item("Kopie"))
                                        tKopiezeit = NullwertString(objAllOldRows(0).Item("Kopiezeit"))
                                        tKopiedatum = NullwertString(objAllOldRows(0).Item("Kopiedatum"))

                                        '*** Löschen des zuvor bestehenden Vorgangs ***
                                        objAllOldRows = objTabelleNEU.Select(tSuchnach)

                                        For I = 0 To objAllOldRows.Length - 1
                                            objAllOldRows(I).Delete()
                                        Next

                                    End If

                                Catch ex As Exception
                                    tFound = False

                                    tFehlerBeschreibung = Err.Description
                                End Try
                            End If

                        End If

                        ' Every line of the group is buffered before its row is built, including
                        ' lines that later fail. The first line after a reset goes to index 1.
                        tBonReOrgCount = tBonReOrgCount + 1
                        ReDim Preserve tBonReOrg(tBonReOrgCount)
                        tBonReOrg(tBonReOrgCount) = tSatz

                        If tFound Then

                            ' Fields 1 to 61 of the padded line are mapped to columns. Fields 20
                            ' to 22 arrive through the variables above, field 25 is read but not
                            ' stored, and fields 35 to 38 and 51 are not read.
                            objTNew = objTabelleNEU.NewRow()

                            ' BonNr takes the full key with the field-20 suffix, and
                            ' Vorgangsnummer takes the key without it, so every row of one receipt
                            ' shares the same Vorgangsnummer.
                            objTNew.Item("BonNr") = tPrimaryKey
                            objTNew.Item("Filiale") = tFiliale
                            objTNew.Item("Kasse") = tKasse

                            objTNew.Item("Mitarbeiter") = HoleEintrag(tSatz, 4, strImportTrennzeichen)
                            objTNew.Item("Datum") = HoleEintrag(tSatz, 5, strImportTrennzeichen)
                            objTNew.Item("Uhrzeit") = HoleEintrag(tSatz, 6, strImportTrennzeichen)

                            objTNew.Item("ArtNr") = HoleEintrag(tSatz, 7, strImportTrennzeichen)
                            objTNew.Item("Artbez") = HoleEintrag(tSatz, 8, strImportTrennzeichen)

                            objTNew.Item("Menge") = FindeZahl(HoleEintrag(tSatz, 9, strImportTrennzeichen), 0, 1)
                            objTNew.Item("Einzelpreis") = FindeZahl(HoleEintrag(tSatz, 10, strImportTrennzeichen), 0, 1)

                            objTNew.Item("Nachlass") = FindeZahl(HoleEintrag(tSatz, 11, strImportTrennzeichen), 0, 1)
                            objTNew.Item("Gesamtpreis") = FindeZahl(HoleEintrag(tSatz, 12, strImportTrennzeichen), 0, 1)

                            objTNew.Item("Zahlart") = HoleEintrag(tSatz, 13, strImportTrennzeichen)

                            'Warengruppe /Umsatzsteuer
                            objTNew.Item("Warengruppe") = HoleEintrag(tSatz, 14, strImportTrennzeichen)
                            objTNew.Item("Steuer") = FindeZahl(HoleEintrag(tSatz, 15, strImportTrennzeichen), 0, 1)

                            objTNew.Item("Kunde") = HoleEintrag(tSatz, 16, strImportTrennzeichen)
                            objTNew.Item("frei1") = HoleEintrag(tSatz, 17, strImportTrennzeichen)
                            objTNew.Item("frei2") = HoleEintrag(tSatz, 18, strImportTrennzeichen)
                            objTNew.Item("frei3") = HoleEintrag(tSatz, 19, strImportTrennzeichen)
                            objTNew.Item("EKPreis") = tEKPreis
                            objTNew.Item("DEKPreis") = tDEKPreis

                            objTNew.Item("KassenInfo") = HoleEintrag(tSatz, 23, strImportTrennzeichen)

                            objTNew.Item("Lieferant") = HoleEintrag(tSatz, 24, strImportTrennzeichen)

                            objTNew.Item("Lagerort") = HoleEintrag(tSatz, 26, strImportTrennzeichen)

                            objTNew.Item("Debitor") = HoleEintrag(tSatz, 27, strImportTrennzeichen)

                            objTNew.Item("Faktor") = HoleEintrag(tSatz, 28, strImportTrennzeichen)

                            objTNew.Item("Stueckzahl") = Nullies(FindeZahl(HoleEintrag(tSatz, 29, strImportTrennzeichen), 0, -1), 3)

                            objTNew.Item("WGElement") = HoleEintrag(tSatz, 30, strImportTrennzeichen)

                            ' Field 31 becomes Filialverkauf only when it is numeric. An empty or
                            ' text value gives False. A number is converted to Boolean on
                            ' assignment, so "0" gives False and any other number gives True.
                            If Ischnull(HoleEintrag(tSatz, 31, strImportTrennzeichen)) Or Not IsNumeric(HoleEintrag(tSatz, 31, strImportTrennzeichen)) Then
                                tFilialverkauf = False
                            Else
                                tFilialverkauf = HoleEintrag(tSatz, 31, strImportTrennzeichen)
                            End If

                            objTNew.Item("Filialverkauf") = tFilialverkauf

                            objTNew.Item("Filialbezeichnung") = HoleEintrag(tSatz, 32, strImportTrennzeichen)

                            objTNew.Item("WGBereich") = HoleEintrag(tSatz, 33, strImportTrennzeichen)

                            objTNew.Item("WGInfo") = HoleEintrag(tSatz, 34, strImportTrennzeichen)

                            '*** Vorgang ***
                            objTNew.Item("Vorgangsnummer") = tZentraleBuchung

                            objTNew.Item("Gegenkontokasse") = HoleEintrag(tSatz, 39, strImportTrennzeichen)

                            objTNew.Item("Kategorie1_kurz") = HoleEintrag(tSatz, 40, strImportTrennzeichen)
                            objTNew.Item("Kategorie2_kurz") = HoleEintrag(tSatz, 41, strImportTrennzeichen)

                            ' With bRVBG set, a three-character HKategorie_kurz gets a leading
                            ' "0", so "512" is stored as "0512". Other lengths, and all values
                            ' when bRVBG is off, are stored unchanged.
                            If bRVBG Then
                                If Len(NixNullString(HoleEintrag(tSatz, 42, strImportTrennzeichen))) = 3 Then
                                    objTNew.Item("HKategorie_kurz") = "0" & HoleEintrag(tSatz, 42, strImportTrennzeichen)
                                Else
                                    objTNew.Item("HKategorie_kurz") = HoleEintrag(tSatz, 42, strImportTrennzeichen)
                                End If
                            Else
                                objTNew.Item("HKategorie_kurz") = HoleEintrag(tSatz, 42, strImportTrennzeichen)
                            End If

                            objTNew.Item("Kategorie1_lang") = HoleEintrag(tSatz, 43, strImportTrennzeichen)
                            objTNew.Item("Kategorie2_lang") = HoleEintrag(tSatz, 44, strImportTrennzeichen)
                            objTNew.Item("HKategorie_lang") = HoleEintrag(tSatz, 45, strImportTrennzeichen)

                            ' The values taken from the replaced receipt are written back here, so
                            ' a re-imported receipt keeps its Export and Kopie state. Empty values
                            ' leave those columns at their defaults. A value that is not a number
                            ' or date makes CInt or CDate throw into the Catch.
                            If Not Ischnull(tExport) Then objTNew.Item("Export") = CInt(tExport)
                            If Not Ischnull(tExportzeit) Then objTNew.Item("Exportzeit") = CDate(tExportzeit)
                            If Not Ischnull(tExportdatum) Then objTNew.Item("Exportdatum") = CDate(tExportdatum)

                            If Not Ischnull(tKopie) Then objTNew.Item("Kopie") = CInt(tKopie)
                            If Not Ischnull(tKopiezeit) Then objTNew.Item("Kopiezeit") = CDate(tKopiezeit)
                            If Not Ischnull(tKopiedatum) Then objTNew.Item("Kopiedatum") = CDate(tKopiedatum)

                            objTNew.Item("LSTyp") = HoleEintrag(tSatz, 46, strImportTrennzeichen)

                            ' Each of the three ZAAufteilung columns gets DBNull when the value
                            ' from NullwertZahl is judged empty by Ischnull; otherwise it gets
                            ' that value.
                            If Ischnull(NullwertZahl(HoleEintrag(tSatz, 47, strImportTrennzeichen))) Then
                                objTNew.Item("ZAAufteilung1") = DBNull.Value
                            Else
                                objTNew.Item("ZAAufteilung1") = NullwertZahl(HoleEintrag(tSatz, 47, strImportTrennzeichen))
                            End If
                            If Ischnull(NullwertZahl(HoleEintrag(tSatz, 48, strImportTrennzeichen))) Then
                                objTNew.Item("ZAAufteilung2") = DBNull.Value
                            Else
                                objTNew.Item("ZAAufteilung2") = NullwertZahl(HoleEintrag(tSatz, 48, strImportTrennzeichen))
                            End If
                            If Ischnull(NullwertZahl(HoleEintrag(tSatz, 49, strImportTrennzeichen))) Then
                                objTNew.Item("ZAAufteilung3") = DBNull.Value
                            Else
                                objTNew.Item("ZAAufteilung3") = NullwertZahl(HoleEintrag(tSatz, 49, strImportTrennzeichen))
                            End If

                            objTNew.Item("KassenInfoFrage") = HoleEintrag(tSatz, 50, strImportTrennzeichen)

                            objTNew.Item("KassenInfoFrage2") = HoleEintrag(tSatz, 52, strImportTrennzeichen)
                            objTNew.Item("KassenInfo2") = HoleEintrag(tSatz, 53, strImportTrennzeichen)

                            objTNew.Item("KassenInfoFrage3") = HoleEintrag(tSatz, 54, strImportTrennzeichen)
                            objTNew.Item("KassenInfo3") = HoleEintrag(tSatz, 55, strImportTrennzeichen)

                            objTNew.Item("KassenInfoFrage4") = HoleEintrag(tSatz, 56, strImportTrennzeichen)
                            objTNew.Item("KassenInfo4") = HoleEintrag(tSatz, 57, strImportTrennzeichen)

                            ' An empty field 58 means 0 (CInt(False)). Otherwise the field is
                            ' converted to Integer on assignment, and gewerbe becomes True for any
                            ' non-zero value. Non-numeric text throws into the Catch.
                            If Ischnull(HoleEintrag(tSatz, 58, strImportTrennzeichen)) Then
                                tGewerbePrivat = CInt(False)
                            Else
                                tGewerbePrivat = HoleEintrag(tSatz, 58, strImportTrennzeichen)
                            End If

                            objTNew.Item("gewerbe") = CBool(tGewerbePrivat)
                            objTNew.Item("Kundennachname") = HoleEintrag(tSatz, 59, strImportTrennzeichen)
                            objTNew.Item("Kundenvorname") = HoleEintrag(tSatz, 60, strImportTrennzeichen)

                            objTNew.Item("Kundenbereich") = HoleEintrag(tSatz, 61, strImportTrennzeichen)
                        Else
                            ' With tFound False no row is built. The line is handled by the
                            ' not-found path after the Try.
                            bZeileAnfuegen = False
                        End If

                        ' The status bar shows the line's date and time fields (5 and 6).
                        tInfo = HoleEintrag(tSatz, 5, strImportTrennzeichen) & " " & HoleEintrag(tSatz, 6, strImportTrennzeichen)

                    ElseIf Was = "B" Then

                        ' tLineCount counts non-empty lines. Only the first one decides the layout
                        ' for the whole file.
                        tLineCount = tLineCount + 1

                        If tLineCount = 1 Then
                            ' A first line beginning "[V3" or "[V4_17.1" and ending "]" selects
                            ' the bracketed layout (tV3_Version False), which the Else branch
                            ' further down handles. Any other first line selects the flat layout.
                            If Left(Trim(tSatz), 3) = "[V3" And Right(Trim(tSatz), 1) = "]" Then
                                tV3_Version = False
                            ElseIf Left(Trim(tSatz), 8) = "[V4_17.1" And Right(Trim(tSatz), 1) = "]" Then
                                tV3_Version = False
                            ElseIf IsDate(HoleEintrag(tSatz, 11, strImportTrennzeichen)) Then
                                tV3_Version = True
                            Else
                                tV3_Version = True
                            End If
                        End If

                        ' In the flat layout, field 1 holds the record type. "N" and "U" lines
                        ' hold stock in fields 4 and 5, Filiale and Datum in fields 10 and 11, and
                        ' the inactive flag in field 16. "A" lines hold stock in fields 3 and 4,
                        ' and Filiale and Datum in fields 7 and 8. Filiale and Datum carry over to
                        ' later lines until a line supplies both again.
                        If tV3_Version Then
                            tPrimStatus = 1
                            tKasse = "-"

                            If HoleEintrag(tSatz, 1, strImportTrennzeichen) = "N" Or HoleEintrag(tSatz, 1, strImportTrennzeichen) = "U" Then
                                tTeilBestand = FindeZahl(HoleEintrag(tSatz, 4, strImportTrennzeichen), 0, 1)
                                tGesamtBestand = FindeZahl(HoleEintrag(tSatz, 5, strImportTrennzeichen), 0, 1)

                                ' Both fields must be non-empty to switch sections; a line with
                                ' only one of them keeps the previous pair. Clearing
                                ' tFirstGefunden makes the next failed line carry the new pair
                                ' into the remainder file.
                                If Len(HoleEintrag(tSatz, 10, strImportTrennzeichen)) > 0 And Len(HoleEintrag(tSatz, 11, strImportTrennzeichen)) > 0 Then
                                    tFiliale = HoleEintrag(tSatz, 10, strImportTrennzeichen)
                                    tDatum = HoleEintrag(tSatz, 11, strImportTrennzeichen)
                                    tFilInfo = strImportTrennzeichen & tFiliale & strImportTrennzeichen & tDatum
                                    tFirstGefunden = False
                                End If

                                tZaehlerkennzeichen = HoleEintrag(tSatz, 16, strImportTrennzeichen)

                                ' Mapping: "0" gives "-", "1" or "-1" gives "x", anything else a
                                ' blank. "A" lines do not set tinAktiv and reuse the value of the
                                ' last "N" or "U" line.
                                Select Case tZaehlerkennzeichen
                                    Case "0"
                                        tinAktiv = "-"
                                    Case "1", "-1"
                                        tinAktiv = "x"
                                    Case Else
                                        tinAktiv = " "
                                End Select

                            ElseIf HoleEintrag(tSatz, 1, strImportTrennzeichen) = "A" Then
                                tTeilBestand = FindeZahl(HoleEintrag(tSatz, 3, strImportTrennzeichen), 0, 1)
                                tGesamtBestand = FindeZahl(HoleEintrag(tSatz, 4, strImportTrennzeichen), 0, 1)

                                If Len(HoleEintrag(tSatz, 7, strImportTrennzeichen)) > 0 And Len(HoleEintrag(tSatz, 8, strImportTrennzeichen)) > 0 Then
                                    '*** Filialinfo ***
                                    tFiliale = HoleEintrag(tSatz, 7, strImportTrennzeichen)
                                    tDatum = HoleEintrag(tSatz, 8, strImportTrennzeichen)
                                    tFilInfo = strImportTrennzeichen & tFiliale & strImportTrennzeichen & tDatum
                                    tFirstGefunden = False
                                End If
                            End If

                            '*** Primärschlüssel ***
                            tArtNr = HoleEintrag(tSatz, 2, strImportTrennzeichen)

                            ' Lookup by Filiale and ArtNr. When several rows match, only the first
                            ' loaded row is used.
                            tSuchnach = "Filiale = '" & Replace(tFiliale, "'", "''") & "' AND ArtNr = '" & Replace(tArtNr, "'", "''") & "'"
                            bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                            objTabelleNEU = objDSet2.Tables(InTabelle)

                            bNewSatz = True

                            If objTabelleNEU.Rows.Count >= 1 Then
                                objTOld = objTabelleNEU.Rows(0)
                                bNewSatz = False
                            End If

                            ' Description, goods group and supplier exist only in "N" and "U"
                            ' lines. The EK and value columns are filled only when bNeuDB is set.
                            If bNewSatz Then
                                '* Nicht vorhanden, also anhängen *
                                objTNew = objTabelleNEU.NewRow()

                                If HoleEintrag(tSatz, 1, strImportTrennzeichen) = "N" Or HoleEintrag(tSatz, 1, strImportTrennzeichen) = "U" Then
                                    objTNew.Item("Bezeichnung") = HoleEintrag(tSatz, 3, strImportTrennzeichen)
                                    objTNew.Item("Warengruppe") = HoleEintrag(tSatz, 6, strImportTrennzeichen)
                                    objTNew.Item("Lieferant") = HoleEintrag(tSatz, 7, strImportTrennzeichen)
                                End If

                                objTNew.Item("ArtNr") = tArtNr

                                objTNew.Item("aktBestand") = tTeilBestand
                                objTNew.Item("bestBestand") = tGesamtBestand

                                ' "N" and "U" lines take EK and DEK from fields 8 and 9, other
                                ' lines from fields 5 and 6. Each value is multiplied by
                                ' tTeilBestand, so EK 2.50 with a stock of 4 gives Lagerwert 10.
                                If bNeuDB Then
                                    If HoleEintrag(tSatz, 1, strImportTrennzeichen) = "N" Or HoleEintrag(tSatz, 1, strImportTrennzeichen) = "U" Then
                                        objTNew.Item("EK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1)
                                        objTNew.Item("DEK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1)
                                        objTNew.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                        objTNew.Item("DLagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                    Else
                                        objTNew.Item("EK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1)
                                        objTNew.Item("DEK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1)
                                        objTNew.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                        objTNew.Item("DLagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                    End If
                                End If

                                If Len(tFiliale) > 0 Then
                                    objTNew.Item("Filiale") = tFiliale
                                End If

                                If Len(HoleEintrag(tSatz, 14, strImportTrennzeichen)) > 0 Then
                                    objTNew.Item("Filialbezeichnung") = HoleEintrag(tSatz, 14, strImportTrennzeichen)
                                End If

                                objTNew.Item("inaktiv") = tinAktiv

                                If Len(tDatum) > 0 Then
                                    objTNew.Item("Datum") = tDatum
                                End If

                                tInfo = tArtNr & " " & tFiliale & " " & tDatum

                            Else
                                '* Gefunden *
                                bZeileAnfuegen = False

                                '* nur ergänzen oder ersetzen *
                                If CDate(objTOld.Item("Datum")) <= CDate(tDatum) Then

                                    ' The row ends in the Modified state. Since bZeileAnfuegen is
                                    ' False, the adapter write in the Else after the Try sends the
                                    ' change.
                                    objTOld.BeginEdit()

                                    objTOld.Item("aktBestand") = tTeilBestand
                                    objTOld.Item("bestBestand") = tGesamtBestand

                                    If bNeuDB Then
                                        If HoleEintrag(tSatz, 1, strImportTrennzeichen) = "N" Or HoleEintrag(tSatz, 1, strImportTrennzeichen) = "U" Then
                                            objTOld.Item("EK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1)
                                            objTOld.Item("DEK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1)
                                            objTOld.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                            objTOld.Item("DLagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                            objTOld.Item("Bezeichnung") = HoleEintrag(tSatz, 3, strImportTrennzeichen)
                                            objTOld.Item("Warengruppe") = HoleEintrag(tSatz, 6, strImportTrennzeichen)
                                            objTOld.Item("Lieferant") = HoleEintrag(tSatz, 7, strImportTrennzeichen)
                                        Else
                                            objTOld.Item("EK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1)
                                            objTOld.Item("DEK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1)
                                            objTOld.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                            objTOld.Item("DLagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                        End If
                                    End If

                                    If Len(tDatum) > 0 Then
                                        objTOld.Item("Datum") = tDatum
                                    End If

                                    objTOld.Item("inaktiv") = tinAktiv

                                    objTOld.EndEdit()
                                End If

                                tInfo = tArtNr & " " & tFiliale & " " & tDatum
                            End If
                        Else
                            ' In the bracketed layout a header line "[V3…]" supplies Filiale
                            ' (field 2), Datum (field 3) and the branch name (field 6) for the
                            ' lines after it. The header builds no row and keeps tPrimStatus at 0,
                            ' so no write follows it.
                            tKasse = "-"

                            If Left(Trim(tSatz), 3) = "[V3" And Right(Trim(tSatz), 1) = "]" Then
                                tFiliale = HoleEintrag(tSatz, 2, strImportTrennzeichen)
                                tDatum = HoleEintrag(tSatz, 3, strImportTrennzeichen)

                                tFilialBez = HoleEintrag(tSatz, 6, strImportTrennzeichen)

                                tFilInfo = tSatz
                                tFirstGefunden = False

                                tPrimStatus = 0

                                bZeileAnfuegen = False
                            Else
                                tPrimStatus = 1

                                ' In this layout the flags use "x" for yes, "." for no and a blank
                                ' otherwise, for inaktiv (field 10) and bestellbar (field 11).
                                tKZJa = "x"
                                tKZNein = "."
                                tKZLeer = " "

                                If HoleEintrag(tSatz, 1, strImportTrennzeichen) = "N" Or HoleEintrag(tSatz, 1, strImportTrennzeichen) = "U" Then
                                    tTeilBestand = FindeZahl(HoleEintrag(tSatz, 4, strImportTrennzeichen), 0, 1)
                                    tGesamtBestand = FindeZahl(HoleEintrag(tSatz, 5, strImportTrennzeichen), 0, 1)

                                    tZaehlerkennzeichen = HoleEintrag(tSatz, 10, strImportTrennzeichen)

                                    Select Case tZaehlerkennzeichen
                                        Case "0"
                                            tinAktiv = tKZNein
                                        Case "1", "-1"
                                            tinAktiv = tKZJa
                                        Case Else
                                            tinAktiv = " "
                                    End Select

                                    tZaehlerkennzeichen = HoleEintrag(tSatz, 11, strImportTrennzeichen)

                                    Select Case tZaehlerkennzeichen
                                        Case "0"
                                            tinBestellbar = tKZNein
                                        Case "1", "-1"
                                            tinBestellbar = tKZJa
                                        Case Else
                                            tinBestellbar = tKZLeer
                                    End Select

                                ElseIf HoleEintrag(tSatz, 1, strImportTrennzeichen) = "A" Then
                                End If
                            End If

                            ' Only data lines (tPrimStatus 1) are looked up. Matching and the date
                            ' rule are the same as in the flat layout, and bestellbar and the
                            ' header's Filialbezeichnung are written as well.
                            If tPrimStatus >= 1 Then
                                tArtNr = HoleEintrag(tSatz, 2, strImportTrennzeichen)

                                tSuchnach = "Filiale = '" & Replace(tFiliale, "'", "''") & "' AND ArtNr = '" & Replace(tArtNr, "'", "''") & "'"
                                bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                                objTabelleNEU = objDSet2.Tables(InTabelle)

                                bNewSatz = True

                                If objTabelleNEU.Rows.Count >= 1 Then
                                    objTOld = objTabelleNEU.Rows(0)
                                    bNewSatz = False
                                End If

                                If bNewSatz Then
                                    bZeileAnfuegen = True

                                    objTNew = objTabelleNEU.NewRow()

                                    If HoleEintrag(tSatz, 1, strImportTrennzeichen) = "N" Or HoleEintrag(tSatz, 1, strImportTrennzeichen) = "U" Then
                                        objTNew.Item("Bezeichnung") = HoleEintrag(tSatz, 3, strImportTrennzeichen)
                                        objTNew.Item("Warengruppe") = HoleEintrag(tSatz, 6, strImportTrennzeichen)
                                        objTNew.Item("Lieferant") = HoleEintrag(tSatz, 7, strImportTrennzeichen)
                                    End If

                                    objTNew.Item("ArtNr") = tArtNr

                                    objTNew.Item("aktBestand") = tTeilBestand
                                    objTNew.Item("bestBestand") = tGesamtBestand

                                    If bNeuDB Then
                                        If HoleEintrag(tSatz, 1, strImportTrennzeichen) = "N" Or HoleEintrag(tSatz, 1, strImportTrennzeichen) = "U" Then
                                            objTNew.Item("EK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1)
                                            objTNew.Item("DEK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1)
                                            objTNew.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                            objTNew.Item("DLagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                        Else
                                            objTNew.Item("EK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1)
                                            objTNew.Item("DEK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1)
                                            objTNew.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                            objTNew.Item("DLagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                        End If
                                    End If

                                    If Len(tFiliale) > 0 Then objTNew.Item("Filiale") = tFiliale
                                    If Len(tFilialBez) > 0 Then objTNew.Item("Filialbezeichnung") = tFilialBez

                                    objTNew.Item("inaktiv") = tinAktiv
                                    objTNew.Item("bestellbar") = tinBestellbar

                                    If Len(tDatum) > 0 Then objTNew.Item("Datum") = tDatum

                                    tInfo = tArtNr & " " & tFiliale & " " & tDatum

                                Else
                                    '* Gefunden *
                                    bZeileAnfuegen = False

                                    '* nur ergänzen oder ersetzen *
                                    If CDate(objTOld.Item("Datum")) <= CDate(tDatum) Then

                                        objTOld.BeginEdit()

                                        objTOld.Item("aktBestand") = tTeilBestand
                                        objTOld.Item("bestBestand") = tGesamtBestand

                                        If bNeuDB Then
                                            If HoleEintrag(tSatz, 1, strImportTrennzeichen) = "N" Or HoleEintrag(tSatz, 1, strImportTrennzeichen) = "U" Then
                                                objTOld.Item("EK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1)
                                                objTOld.Item("DEK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1)
                                                objTOld.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                                objTOld.Item("DLagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                                objTOld.Item("Bezeichnung") = HoleEintrag(tSatz, 3, strImportTrennzeichen)
                                                objTOld.Item("Warengruppe") = HoleEintrag(tSatz, 6, strImportTrennzeichen)
                                                objTOld.Item("Lieferant") = HoleEintrag(tSatz, 7, strImportTrennzeichen)
                                            Else
                                                objTOld.Item("EK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1)
                                                objTOld.Item("DEK") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1)
                                                objTOld.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                                objTOld.Item("DLagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1) * tTeilBestand
                                            End If
                                        End If

                                        If Len(tDatum) > 0 Then objTOld.Item("Datum") = tDatum
                                        If Len(tFilialBez) > 0 Then objTOld.Item("Filialbezeichnung") = tFilialBez

                                        objTOld.Item("inaktiv") = tinAktiv
                                        objTOld.Item("bestellbar") = tinBestellbar

                                        objTOld.EndEdit()
                                    End If

                                    tInfo = tArtNr & " " & tFiliale & " " & tDatum
                                End If
                            End If
                        End If

                    ElseIf Was = "C" Then

                        ' The first non-empty line reaches 0 here and is the header. Every later
                        ' line counts upward from 1.
                        tPrimStatus = tPrimStatus + 1

                        If tPrimStatus = 0 Then
                            tTitelKZ = UCase(HoleEintrag(tSatz, 1, strImportTrennzeichen))
                            ' A header whose field 1 is neither "V2" nor "V3" marks the old
                            ' layout, in which field 1 is already the evaluation date.
                            If tTitelKZ <> "V2" And tTitelKZ <> "V3" Then
                                tAltesFormat = True
                            End If
                        End If

                        If tAltesFormat Then

                            ' Old layout: the header never adds a row, and data lines set
                            ' bZeileAnfuegen again in the ElseIf below.
                            bZeileAnfuegen = False

                            If tPrimStatus = 0 Then

                                tFilInfo = tSatz

                                ' Old header fields: 1 evaluation date, 2 evaluation time, 3
                                ' month, 4 year, 5 Filiale, 6 Kasse ("-" when empty). A value that
                                ' is not a date makes CDate throw, so the header goes into the
                                ' per-line Catch.
                                tAuswertDatum = CDate(HoleEintrag(tSatz, 1, strImportTrennzeichen))
                                tAuswertZeit = CDate(HoleEintrag(tSatz, 2, strImportTrennzeichen))
                                tAktMonat = Nullwert(HoleEintrag(tSatz, 3, strImportTrennzeichen))
                                tAktJahr = Nullwert(HoleEintrag(tSatz, 4, strImportTrennzeichen))
                                tFiliale = HoleEintrag(tSatz, 5, strImportTrennzeichen)
                                tKassenName = NullwertSpezial(HoleEintrag(tSatz, 6, strImportTrennzeichen), "-")

                                ' This filter finds stored rows of the same month, year, Filiale
                                ' and, when given, Kasse whose evaluation timestamp is strictly
                                ' later than the file's.
                                tSuchnach = "Monat = " & CLng(tAktMonat)
                                tSuchnach = tSuchnach & " and Jahr = " & CLng(tAktJahr)
                                tSuchnach = tSuchnach & " and Filiale = '" & Replace(tFiliale, "'", "''") & "'"

                                If tKassenName <> "-" Then tSuchnach = tSuchnach & " and Kasse = " & CLng(tKassenName)

                                ' Example: a file evaluated on day D at 10:00. A stored row from
                                ' day D at 11:00, or from any later day, is newer and causes the
                                ' file to be skipped. A row from day D at 10:00 or earlier is
                                ' replaced.
                                tSuchnach = tSuchnach & " and ((AuswertungsDatum > " & strSQLDatum(tAuswertDatum) & ") or ((AuswertungsDatum = " & strSQLDatum(tAuswertDatum) & ") and AuswertungsZeit > " & strSQLZeit(tAuswertZeit) & "))"

                                '* Bestimmen Primärschlüssel *
                                bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " ORDER BY IdentPKey Desc")
                                objTabelleNEU = objDSet2.Tables(InTabelle)

                                iKASUIDENTNR = 0

                                If objTabelleNEU.Rows.Count >= 1 Then
                                    objTNew = objTabelleNEU.Rows(0)
                                    iKASUIDENTNR = CLng(objTNew.Item("IdentPKey"))
                                End If

                                bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                                objTabelleNEU = objDSet2.Tables(InTabelle)

                                bNewSatz = True

                                ' If a newer row exists, Exit Do stops reading the file and no row
                                ' is changed. The function then closes and deletes the input file,
                                ' and returns OK unless errors were counted.
                                If objTabelleNEU.Rows.Count >= 1 Then bNewSatz = False

                                If bNewSatz Then

                                    ' This filter selects the rows to be replaced: same period and
                                    ' register, with an evaluation timestamp at or before the
                                    ' file's. It stays in tSuchnach for the DELETE after the copy
                                    ' step.
                                    tSuchnach = "Monat = " & CLng(tAktMonat)
                                    tSuchnach = tSuchnach & " and Jahr = " & CLng(tAktJahr)
                                    tSuchnach = tSuchnach & " and Filiale = '" & Replace(tFiliale, "'", "''") & "'"

                                    If tKassenName <> "-" Then tSuchnach = tSuchnach & " and Kasse = " & CLng(tKassenName)

                                    tSuchnach = tSuchnach & " and ((AuswertungsDatum < " & strSQLDatum(tAuswertDatum) & ") or ((AuswertungsDatum = " & strSQLDatum(tAuswertDatum) & ") and AuswertungsZeit <= " & strSQLZeit(tAuswertZeit) & "))"

                                    Try
                                        bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                                        objTabelleNEU = objDSet2.Tables(InTabelle)

                                        tDeleteFlag = False

                                        strDelimiter = strImportTrennzeichen

                                        lStringArrayCount = objTabelleNEU.Rows.Count

                                        ' Copy step: rows already exported are written to a temp
                                        ' file under strSicherungsPfad, which FileMode.Create
                                        ' overwrites on every use. The file is then read back into
                                        ' the table InTabelle & "_Del", so the exported rows
                                        ' remain there after the delete.
                                        If lStringArrayCount > 0 Then

                                            '** Bisherige Kopie-Datei ableschen... **
                                            tDeleteDatei = strSicherungsPfad & "\Temp\KaBu_Del.tmp"

                                            Try
                                                objDeleteFileStream = New FileStream(tDeleteDatei, FileMode.Create)
                                            Catch ex As Exception
                                                MsgBox("Fehler (1) Nr. " & Err.Number & ": " & Err.Description, MsgBoxStyle.OkOnly)
                                            End Try

                                            objDeleteStreamWriter = New StreamWriter(objDeleteFileStream, System.Text.Encoding.Default)

                                            For I = 0 To lStringArrayCount - 1

                                                objTNew = objTabelleNEU.Rows(I)

                                                tAktKopieLine = ""

                                                tAktKopieLine &= objTNew.Item("Filiale") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Kasse") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Monat") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Jahr") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Datum") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Buchungstext") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Belegnummer") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Sollkonto") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Habenkonto") & strDelimiter

                                                If IsNumeric(objTNew.Item("Einnahmen")) Then
                                                    ' Einnahmen, Ausgaben and MWVorsteuer get a leading
                                                    ' "-" when numeric, so 120.5 is stored as -120.5 in
                                                    ' the _Del row. A non-numeric Einnahmen or Ausgaben
                                                    ' leaves its field empty.
                                                    tAktKopieLine &= "-" & objTNew.Item("Einnahmen") & strDelimiter
                                                Else
                                                    tAktKopieLine &= strDelimiter
                                                End If

                                                If IsNumeric(objTNew.Item("Ausgaben")) Then
                                                    tAktKopieLine &= "-" & objTNew.Item("Ausgaben") & strDelimiter
                                                Else
                                                    tAktKopieLine &= strDelimiter
                                                End If

                                                tAktKopieLine &= objTNew.Item("Steuersatz") & strDelimiter

                                                If IsNumeric(objTNew.Item("MWVorsteuer")) Then
                                                    tAktKopieLine &= "-"
                                                End If

                                                tAktKopieLine &= objTNew.Item("MWVorsteuer") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Bemerkung") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Mahnbereich") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Kundennummer") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Manuskriptnummer") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Lagerort") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Bezeichnung") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("DummyMarker") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("AuswertungsDatum") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("AuswertungsZeit") & strDelimiter

                                                '*** Primärschlüssel ***
                                                tAktKopieLine &= objTNew.Item("IdentPKey") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Export") & strDelimiter

                                                ' A row is copied when DummyMarker is False and
                                                ' Export is 1. An empty Export, an Export of 0, or a
                                                ' DummyMarker of True excludes it.
                                                If objTNew.Item("DummyMarker") = False Then
                                                    If Ischnull(objTNew.Item("Export")) Then
                                                        bSurcharge = False
                                                    ElseIf objTNew.Item("Export") = 0 Then
                                                        bSurcharge = False
                                                    ElseIf objTNew.Item("Export") = 1 Then
                                                        bSurcharge = True
                                                    End If
                                                Else
                                                    bSurcharge = False
                                                End If

                                                If bSurcharge Then
                                                    objDeleteStreamWriter.WriteLine(tAktKopieLine)

                                                    tDeleteFlag = True
                                                End If

                                            Next

                                            ' The writer is closed before the same file is opened
                                            ' for reading below.
                                            objDeleteStreamWriter.Close()
                                            objDeleteStreamWriter = Nothing
                                            objDeleteFileStream = Nothing

                                        End If

                                    Catch ex As Exception
                                        MsgBox("Fehler (2) Nr. " & Err.Number & ": " & Err.Description, MsgBoxStyle.OkOnly)
                                        bNewSatz = False
                                        ' The rethrow reaches the per-line Catch, which writes the
                                        ' header to the error file and the remainder file.
                                        ' bNewSatz False makes every later data line skip the
                                        ' ElseIf.
                                        Throw
                                    End Try

                                    Try
                                        If tDeleteFlag Then

                                            tDeleteDatei = strSicherungsPfad & "\Temp\KaBu_Del.tmp"

                                            Try
                                                objDeleteInFileStream = File.OpenRead(tDeleteDatei)
                                            Catch ex As Exception
                                                MsgBox("Fehler (3) Nr. " & Err.Number & ": " & Err.Description, MsgBoxStyle.OkOnly)
                                            End Try

                                            objDeleteInStreamReader = New StreamReader(objDeleteInFileStream, System.Text.Encoding.Default)

                                            ' Reading the temp file reuses tSatz. When the loop
                                            ' ends tSatz is Nothing, and the next input line is
                                            ' read at the bottom of the main loop.
                                            tSatz = objDeleteInStreamReader.ReadLine

                                            tDeleteTable = InTabelle & "_Del"

                                            ' _Del rows are numbered from that table's own highest
                                            ' IdentPKey, one per copied line.
                                            bErg = NeueDBVerbindung(tDeleteTable, "SELECT * FROM " & tDeleteTable & " ORDER BY IdentPKey Desc")

                                            objTabelleNEU = objDSet2.Tables(tDeleteTable)

                                            '*** Primärschlüssel ***
                                            tKassIDENTNR = 0

                                            If objTabelleNEU.Rows.Count >= 1 Then
                                                objTNew = objTabelleNEU.Rows(0)
                                                tKassIDENTNR = CLng(objTNew.Item("IdentPKey"))
                                            End If

                                            Do While Not tSatz Is Nothing

                                                If Len(tSatz) > 0 Then

                                                    objTNew = objTabelleNEU.NewRow()

                                                    objTNew.Item("Filiale") = HoleEintrag(tSatz, 1, strDelimiter)
                                                    objTNew.Item("Kasse") = HoleEintrag(tSatz, 2, strDelimiter)

                                                    objTNew.Item("Monat") = HoleEintrag(tSatz, 3, strDelimiter)
                                                    objTNew.Item("Jahr") = HoleEintrag(tSatz, 4, strDelimiter)

                                                    objTNew.Item("Datum") = HoleEintrag(tSatz, 5, strDelimiter)
                                                    objTNew.Item("Buchungstext") = HoleEintrag(tSatz, 6, strDelimiter)
                                                    objTNew.Item("Belegnummer") = HoleEintrag(tSatz, 7, strDelimiter)

                                                    objTNew.Item("Sollkonto") = HoleEintrag(tSatz, 8, strDelimiter)
                                                    objTNew.Item("Habenkonto") = HoleEintrag(tSatz, 9, strDelimiter)

                                                    objTNew.Item("Einnahmen") = FindeZahl(HoleEintrag(tSatz, 10, strDelimiter), 0, 1)
                                                    objTNew.Item("Ausgaben") = FindeZahl(HoleEintrag(tSatz, 11, strDelimiter), 0, 1)

                                                    objTNew.Item("Steuersatz") = FindeZahl(HoleEintrag(tSatz, 12, strDelimiter), 0, 1)
                                                    objTNew.Item("MWVorsteuer") = FindeZahl(HoleEintrag(tSatz, 13, strDelimiter), 0, 1)
                                                    ' Bemerkung is cut to 255 characters here and
                                                    ' wherever else it is stored.
                                                    objTNew.Item("Bemerkung") = Left(HoleEintrag(tSatz, 14, strDelimiter), 255)
                                                    objTNew.Item("Mahnbereich") = HoleEintrag(tSatz, 15, strDelimiter)
                                                    objTNew.Item("Kundennummer") = HoleEintrag(tSatz, 16, strDelimiter)
                                                    objTNew.Item("Manuskriptnummer") = HoleEintrag(tSatz, 17, strDelimiter)

                                                    objTNew.Item("Lagerort") = HoleEintrag(tSatz, 18, strDelimiter)
                                                    objTNew.Item("Bezeichnung") = HoleEintrag(tSatz, 19, strDelimiter)

                                                    '*** Marker **
                                                    objTNew.Item("DummyMarker") = HoleEintrag(tSatz, 20, strDelimiter)

                                                    objTNew.Item("AuswertungsDatum") = HoleEintrag(tSatz, 21, strDelimiter)
                                                    objTNew.Item("AuswertungsZeit") = HoleEintrag(tSatz, 22, strDelimiter)
                                                    objTNew.Item("OrgIdentPKey") = HoleEintrag(tSatz, 23, strDelimiter)

                                                    ' Each copied row gets the next _Del key and Export
                                                    ' 0, and is written with its own Update immediately
                                                    ' after Rows.Add.
                                                    tKassIDENTNR = tKassIDENTNR + 1
                                                    objTNew.Item("IdentPKey") = tKassIDENTNR

                                                    objTNew.Item("Export") = 0

                                                    objTabelleNEU.Rows.Add(objTNew)

                                                    If MSDE Then
                                                        SQL_objDAdapter2.Update(objDSet2, tDeleteTable)
                                                    Else
                                                        objDAdapter2.Update(objDSet2, tDeleteTable)
                                                    End If

                                                End If

                                                tSatz = objDeleteInStreamReader.ReadLine

                                            Loop

                                            objDeleteInStreamReader.Close()
                                            objDeleteInStreamReader = Nothing
                                            objDeleteInFileStream = Nothing

                                        End If

                                    Catch ex As Exception
                                        If objDeleteInStreamReader IsNot Nothing Then objDeleteInStreamReader.Close()
                                        MsgBox("Fehler (4) Nr. " & Err.Number & ": " & Err.Description, MsgBoxStyle.OkOnly)
                                        bNewSatz = False
                                        Throw
                                    End Try

                                    ' This delete runs only after the two Try blocks above
                                    ' succeeded. A failure in the copy step keeps the stored
                                    ' period and sends the header to the error path.
                                    bErg = NeueDBVerbindung(InTabelle, "DELETE * FROM " & InTabelle & " WHERE " & tSuchnach)

                                Else
                                    '* existiert bereits... *
                                    Exit Do
                                End If

                            ElseIf tPrimStatus >= 0 And bNewSatz Then

                                tSuchnach = "Monat = " & CLng(tAktMonat)
                                tSuchnach = tSuchnach & " and Jahr = " & CLng(tAktJahr)
                                tSuchnach = tSuchnach & " and Filiale = '" & Replace(tFiliale, "'", "''") & "'"

                                If tKassenName <> "-" Then tSuchnach = tSuchnach & " and Kasse = " & CLng(tKassenName)

                                bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                                objTabelleNEU = objDSet2.Tables(InTabelle)

                                bZeileAnfuegen = True

                                objTNew = objTabelleNEU.NewRow()

                                ' Kasse comes from field 2 of the data line.
                                tKasse = Nullwert(HoleEintrag(tSatz, 2, strImportTrennzeichen))

                                If tPrimStatus = 0 Then tKasse = tKassenName

                                objTNew.Item("Filiale") = tFiliale
                                objTNew.Item("Kasse") = tKasse

                                tInfo = tFiliale & "-" & tKasse & " " & HoleEintrag(tSatz, 1, strImportTrennzeichen)

                                ' Monat and Jahr are derived from the date in the line's own field
                                ' 1, not from the header: a date in March gives Monat 3.
                                objTNew.Item("Monat") = Month(CDate(HoleEintrag(tSatz, 1, strImportTrennzeichen)))
                                objTNew.Item("Jahr") = Year(CDate(HoleEintrag(tSatz, 1, strImportTrennzeichen)))

                                objTNew.Item("Datum") = HoleEintrag(tSatz, 1, strImportTrennzeichen)

                                ' Old-layout data lines map fields 3 to 10 and field 12, and field
                                ' 11 is not read.
                                If tPrimStatus > 0 Then
                                    objTNew.Item("Buchungstext") = HoleEintrag(tSatz, 3, strImportTrennzeichen)

                                    objTNew.Item("Belegnummer") = HoleEintrag(tSatz, 4, strImportTrennzeichen)

                                    objTNew.Item("Sollkonto") = HoleEintrag(tSatz, 5, strImportTrennzeichen)
                                    objTNew.Item("Habenkonto") = HoleEintrag(tSatz, 6, strImportTrennzeichen)

                                    objTNew.Item("Einnahmen") = FindeZahl(Nullwert(HoleEintrag(tSatz, 7, strImportTrennzeichen)), 0, 1)
                                    objTNew.Item("Ausgaben") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1)

                                    objTNew.Item("Steuersatz") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1)
                                    objTNew.Item("MWVorsteuer") = FindeZahl(Nullwert(HoleEintrag(tSatz, 10, strImportTrennzeichen)), 0, 1)

                                    objTNew.Item("DummyMarker") = False
                                Else
                                    objTNew.Item("DummyMarker") = True
                                End If

                                objTNew.Item("AuswertungsDatum") = tAuswertDatum
                                objTNew.Item("AuswertungsZeit") = tAuswertZeit

                                iKASUIDENTNR = iKASUIDENTNR + 1

                                objTNew.Item("IdentPKey") = iKASUIDENTNR

                                objTNew.Item("Bemerkung") = Left(HoleEintrag(tSatz, 12, strImportTrennzeichen), 255)

                            End If

                        Else

                            ' New layout: the header builds no row, and data lines set
                            ' bZeileAnfuegen again in the ElseIf below.
                            bZeileAnfuegen = False

                            If tPrimStatus = 0 Then

                                tFilInfo = tSatz

                                ' New header fields: 2 evaluation date, 3 time, 4 and 5 the date
                                ' range, 6 Filiale, 7 Kasse. Field 1 holds "V2" or "V3" and stays
                                ' in tTitelKZ.
                                tAuswertDatum = CDate(HoleEintrag(tSatz, 2, strImportTrennzeichen))
                                tAuswertZeit = CDate(HoleEintrag(tSatz, 3, strImportTrennzeichen))

                                tDatumVon = HoleEintrag(tSatz, 4, strImportTrennzeichen)
                                tDatumBis = HoleEintrag(tSatz, 5, strImportTrennzeichen)
                                tFiliale = HoleEintrag(tSatz, 6, strImportTrennzeichen)
                                tKassenName = NullwertSpezial(HoleEintrag(tSatz, 7, strImportTrennzeichen), "-")

                                tAktMonat = Month(CDate(tDatumVon))
                                tAktJahr = Year(CDate(tDatumVon))

                                ' Both range limits are inclusive. The same range and register
                                ' checks are repeated below for the rows to replace and for the
                                ' reload.
                                tSuchnach = "Datum >= " & strSQLDatum(CDate(tDatumVon)) & " and Datum <= " & strSQLDatum(CDate(tDatumBis))
                                tSuchnach = tSuchnach & " and Filiale = '" & Replace(tFiliale, "'", "''") & "'"

                                If tKassenName <> "-" Then tSuchnach = tSuchnach & " and Kasse = " & CLng(tKassenName)

                                tSuchnach = tSuchnach & " and ((AuswertungsDatum > " & strSQLDatum(tAuswertDatum) & ") or ((AuswertungsDatum = " & strSQLDatum(tAuswertDatum) & ") and AuswertungsZeit > " & strSQLZeit(tAuswertZeit) & "))"

                                '* Bestimmen Primärschlüssel *
                                bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " ORDER BY IdentPKey Desc")
                                objTabelleNEU = objDSet2.Tables(InTabelle)

                                iKASUIDENTNR = 0

                                If objTabelleNEU.Rows.Count >= 1 Then
                                    objTNew = objTabelleNEU.Rows(0)
                                    iKASUIDENTNR = CLng(objTNew.Item("IdentPKey"))
                                End If

                                bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                                objTabelleNEU = objDSet2.Tables(InTabelle)

                                bNewSatz = True

                                If objTabelleNEU.Rows.Count >= 1 Then bNewSatz = False

                                If bNewSatz Then

                                    tSuchnach = "Datum >= " & strSQLDatum(CDate(tDatumVon)) & " and Datum <= " & strSQLDatum(CDate(tDatumBis))
                                    tSuchnach = tSuchnach & " and Filiale = '" & Replace(tFiliale, "'", "''") & "'"

                                    If tKassenName <> "-" Then tSuchnach = tSuchnach & " and Kasse = " & CLng(tKassenName)

                                    tSuchnach = tSuchnach & " and ((AuswertungsDatum < " & strSQLDatum(tAuswertDatum) & ") or ((AuswertungsDatum = " & strSQLDatum(tAuswertDatum) & ") and AuswertungsZeit <= " & strSQLZeit(tAuswertZeit) & "))"

                                    Try
                                        bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                                        objTabelleNEU = objDSet2.Tables(InTabelle)

                                        tDeleteFlag = False

                                        strDelimiter = strImportTrennzeichen

                                        lStringArrayCount = objTabelleNEU.Rows.Count

                                        If lStringArrayCount > 0 Then

                                            '** Bisherige Kopie-Datei ableschen... **
                                            tDeleteDatei = strSicherungsPfad & "\Temp\KaBu_Del.tmp"

                                            Try
                                                objDeleteFileStream = New FileStream(tDeleteDatei, FileMode.Create)
                                            Catch ex As Exception
                                                MsgBox("Fehler (1) Nr. " & Err.Number & ": " & Err.Description, MsgBoxStyle.OkOnly)
                                            End Try

                                            objDeleteStreamWriter = New StreamWriter(objDeleteFileStream, System.Text.Encoding.Default)

                                            For I = 0 To lStringArrayCount - 1

                                                objTNew = objTabelleNEU.Rows(I)

                                                tAktKopieLine = ""

                                                tAktKopieLine &= objTNew.Item("Filiale") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Kasse") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Monat") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Jahr") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Datum") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Buchungstext") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Belegnummer") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Sollkonto") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Habenkonto") & strDelimiter

                                                If IsNumeric(objTNew.Item("Einnahmen")) Then
                                                    tAktKopieLine &= "-" & objTNew.Item("Einnahmen") & strDelimiter
                                                Else
                                                    tAktKopieLine &= strDelimiter
                                                End If

                                                If IsNumeric(objTNew.Item("Ausgaben")) Then
                                                    tAktKopieLine &= "-" & objTNew.Item("Ausgaben") & strDelimiter
                                                Else
                                                    tAktKopieLine &= strDelimiter
                                                End If

                                                tAktKopieLine &= objTNew.Item("Steuersatz") & strDelimiter

                                                If IsNumeric(objTNew.Item("MWVorsteuer")) Then
                                                    tAktKopieLine &= "-"
                                                End If

                                                tAktKopieLine &= objTNew.Item("MWVorsteuer") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Bemerkung") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Mahnbereich") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Kundennummer") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Manuskriptnummer") & strDelimiter

                                                ' The new-layout temp line adds Geschaeftsvorfall as
                                                ' field 18, which shifts the later columns: 24 is
                                                ' IdentPKey (read back as OrgIdentPKey), 25 is
                                                ' Export (not read), 26 is Filialbezeichnung and 27
                                                ' is Endbestand.
                                                tAktKopieLine &= objTNew.Item("Geschaeftsvorfall") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Lagerort") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Bezeichnung") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("DummyMarker") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("AuswertungsDatum") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("AuswertungsZeit") & strDelimiter

                                                '*** Primärschlüssel ***
                                                tAktKopieLine &= objTNew.Item("IdentPKey") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Export") & strDelimiter

                                                tAktKopieLine &= objTNew.Item("Filialbezeichnung") & strDelimiter
                                                tAktKopieLine &= objTNew.Item("Endbestand") & strDelimiter

                                                If objTNew.Item("DummyMarker") = False Then
                                                    If Ischnull(objTNew.Item("Export")) Then
                                                        bSurcharge = False
                                                    ElseIf objTNew.Item("Export") = 0 Then
                                                        bSurcharge = False
                                                    ElseIf objTNew.Item("Export") = 1 Then
                                                        bSurcharge = True
                                                    End If
                                                Else
                                                    bSurcharge = False
                                                End If

                                                If bSurcharge Then
                                                    objDeleteStreamWriter.WriteLine(tAktKopieLine)

                                                    tDeleteFlag = True
                                                End If

                                            Next

                                            objDeleteStreamWriter.Close()
                                            objDeleteStreamWriter = Nothing
                                            objDeleteFileStream = Nothing

                                        End If

                                    Catch ex As Exception
                                        MsgBox("Fehler (2) Nr. " & Err.Number & ": " & Err.Description, MsgBoxStyle.OkOnly)
                                        bNewSatz = False
                                        Throw
                                    End Try

                                    Try
                                        If tDeleteFlag Then

                                            tDeleteDatei = strSicherungsPfad & "\Temp\KaBu_Del.tmp"

                                            Try
                                                objDeleteInFileStream = File.OpenRead(tDeleteDatei)
                                            Catch ex As Exception
                                                MsgBox("Fehler (3) Nr. " & Err.Number & ": " & Err.Description, MsgBoxStyle.OkOnly)
                                            End Try

                                            objDeleteInStreamReader = New StreamReader(objDeleteInFileStream, System.Text.Encoding.Default)

                                            tSatz = objDeleteInStreamReader.ReadLine

                                            tDeleteTable = InTabelle & "_Del"

                                            bErg = NeueDBVerbindung(tDeleteTable, "SELECT * FROM " & tDeleteTable & " ORDER BY IdentPKey Desc")

                                            objTabelleNEU = objDSet2.Tables(tDeleteTable)

                                            '*** Primärschlüssel ***
                                            tKassIDENTNR = 0

                                            If objTabelleNEU.Rows.Count >= 1 Then
                                                objTNew = objTabelleNEU.Rows(0)
                                                tKassIDENTNR = CLng(objTNew.Item("IdentPKey"))
                                            End If

                                            Do While Not tSatz Is Nothing

                                                If Len(tSatz) > 0 Then

                                                    objTNew = objTabelleNEU.NewRow()

                                                    objTNew.Item("Filiale") = HoleEintrag(tSatz, 1, strDelimiter)
                                                    objTNew.Item("Kasse") = HoleEintrag(tSatz, 2, strDelimiter)

                                                    objTNew.Item("Monat") = HoleEintrag(tSatz, 3, strDelimiter)
                                                    objTNew.Item("Jahr") = HoleEintrag(tSatz, 4, strDelimiter)

                                                    objTNew.Item("Datum") = HoleEintrag(tSatz, 5, strDelimiter)
                                                    objTNew.Item("Buchungstext") = HoleEintrag(tSatz, 6, strDelimiter)
                                                    objTNew.Item("Belegnummer") = HoleEintrag(tSatz, 7, strDelimiter)

                                                    objTNew.Item("Sollkonto") = HoleEintrag(tSatz, 8, strDelimiter)
                                                    objTNew.Item("Habenkonto") = HoleEintrag(tSatz, 9, strDelimiter)

                                                    objTNew.Item("Einnahmen") = NULLFindeZahl(HoleEintrag(tSatz, 10, strDelimiter), 0, 1)
                                                    objTNew.Item("Ausgaben") = NULLFindeZahl(HoleEintrag(tSatz, 11, strDelimiter), 0, 1)

                                                    objTNew.Item("Steuersatz") = NULLFindeZahl(HoleEintrag(tSatz, 12, strDelimiter), 0, 1)
                                                    objTNew.Item("MWVorsteuer") = NULLFindeZahl(HoleEintrag(tSatz, 13, strDelimiter), 0, 1)
                                                    objTNew.Item("Bemerkung") = Left(HoleEintrag(tSatz, 14, strDelimiter), 255)
                                                    objTNew.Item("Mahnbereich") = HoleEintrag(tSatz, 15, strDelimiter)
                                                    objTNew.Item("Kundennummer") = HoleEintrag(tSatz, 16, strDelimiter)
                                                    objTNew.Item("Manuskriptnummer") = HoleEintrag(tSatz, 17, strDelimiter)
                                                    objTNew.Item("Geschaeftsvorfall") = HoleEintrag(tSatz, 18, strDelimiter)
                                                    objTNew.Item("Lagerort") = HoleEintrag(tSatz, 19, strDelimiter)
                                                    objTNew.Item("Bezeichnung") = HoleEintrag(tSatz, 20, strDelimiter)

                                                    '*** Marker **
                                                    objTNew.Item("DummyMarker") = HoleEintrag(tSatz, 21, strDelimiter)

                                                    objTNew.Item("AuswertungsDatum") = HoleEintrag(tSatz, 22, strDelimiter)
                                                    objTNew.Item("AuswertungsZeit") = HoleEintrag(tSatz, 23, strDelimiter)
                                                    objTNew.Item("OrgIdentPKey") = HoleEintrag(tSatz, 24, strDelimiter)

                                                    tKassIDENTNR = tKassIDENTNR + 1
                                                    objTNew.Item("IdentPKey") = tKassIDENTNR

                                                    objTNew.Item("Export") = 0

                                                    objTNew.Item("Filialbezeichnung") = HoleEintrag(tSatz, 26, strDelimiter)
                                                    ' Endbestand is set only when field 27 is non-empty,
                                                    ' so otherwise the column keeps its default.
                                                    If Not Ischnull(HoleEintrag(tSatz, 27, strDelimiter)) Then objTNew.Item("Endbestand") = HoleEintrag(tSatz, 27, strDelimiter)

                                                    objTabelleNEU.Rows.Add(objTNew)

                                                    If MSDE Then
                                                        SQL_objDAdapter2.Update(objDSet2, tDeleteTable)
                                                    Else
                                                        objDAdapter2.Update(objDSet2, tDeleteTable)
                                                    End If

                                                End If

                                                tSatz = objDeleteInStreamReader.ReadLine

                                            Loop

                                            objDeleteInStreamReader.Close()
                                            objDeleteInStreamReader = Nothing
                                            objDeleteInFileStream = Nothing

                                        End If

                                    Catch ex As Exception
                                        If objDeleteInStreamReader IsNot Nothing Then objDeleteInStreamReader.Close()
                                        MsgBox("Fehler (4) Nr. " & Err.Number & ": " & Err.Description, MsgBoxStyle.OkOnly)
                                        bNewSatz = False
                                        Throw
                                    End Try

                                    ' As in the old layout, this delete runs only when the
                                    ' copy step succeeded.
                                    bErg = NeueDBVerbindung(InTabelle, "DELETE * FROM " & InTabelle & " WHERE " & tSuchnach)

                                Else
                                    '* vorhanden, dann skippen.... *
                                    Exit Do
                                End If

                            ElseIf tPrimStatus >= 0 And bNewSatz Then

                                ' As in the old layout, the reload returns objTabelleNEU to
                                ' InTabelle before NewRow.
                                tSuchnach = "Datum >= " & strSQLDatum(CDate(tDatumVon)) & " and Datum <= " & strSQLDatum(CDate(tDatumBis))
                                tSuchnach = tSuchnach & " and Filiale = '" & Replace(tFiliale, "'", "''") & "'"

                                If tKassenName <> "-" Then tSuchnach = tSuchnach & " and Kasse = " & CLng(tKassenName)

                                bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                                objTabelleNEU = objDSet2.Tables(InTabelle)

                                bZeileAnfuegen = True

                                objTNew = objTabelleNEU.NewRow()

                                tKasse = Nullwert(HoleEintrag(tSatz, 2, strImportTrennzeichen))

                                If tPrimStatus = 0 Then tKasse = tKassenName

                                objTNew.Item("Filiale") = tFiliale
                                objTNew.Item("Kasse") = tKasse

                                tInfo = tFiliale & "-" & tKasse & " " & HoleEintrag(tSatz, 1, strImportTrennzeichen)

                                objTNew.Item("Monat") = Month(CDate(HoleEintrag(tSatz, 1, strImportTrennzeichen)))
                                objTNew.Item("Jahr") = Year(CDate(HoleEintrag(tSatz, 1, strImportTrennzeichen)))

                                objTNew.Item("Datum") = HoleEintrag(tSatz, 1, strImportTrennzeichen)

                                If tPrimStatus > 0 Then
                                    objTNew.Item("Buchungstext") = HoleEintrag(tSatz, 3, strImportTrennzeichen)

                                    objTNew.Item("Belegnummer") = HoleEintrag(tSatz, 4, strImportTrennzeichen)

                                    objTNew.Item("Sollkonto") = HoleEintrag(tSatz, 5, strImportTrennzeichen)
                                    objTNew.Item("Habenkonto") = HoleEintrag(tSatz, 6, strImportTrennzeichen)

                                    objTNew.Item("Einnahmen") = NULLFindeZahl(Nullwert(HoleEintrag(tSatz, 7, strImportTrennzeichen)), 0, 1)
                                    objTNew.Item("Ausgaben") = NULLFindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1)

                                    objTNew.Item("Steuersatz") = NULLFindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1)
                                    objTNew.Item("MWVorsteuer") = NULLFindeZahl(Nullwert(HoleEintrag(tSatz, 10, strImportTrennzeichen)), 0, 1)

                                    objTNew.Item("Bemerkung") = Left(HoleEintrag(tSatz, 12, strImportTrennzeichen), 255)
                                    objTNew.Item("Mahnbereich") = HoleEintrag(tSatz, 13, strImportTrennzeichen)
                                    objTNew.Item("Kundennummer") = HoleEintrag(tSatz, 14, strImportTrennzeichen)
                                    objTNew.Item("Manuskriptnummer") = HoleEintrag(tSatz, 15, strImportTrennzeichen)

                                    ' For "V3", field 16 is Geschaeftsvorfall and the next three
                                    ' fields shift by one. V2 reads Lagerort, Bezeichnung and
                                    ' Filialbezeichnung from 16, 17 and 18; V3 reads them from 17,
                                    ' 18 and 19. Field 20 is Endbestand in both.
                                    ipv3version = 0

                                    If tTitelKZ = "V3" Then
                                        objTNew.Item("Geschaeftsvorfall") = HoleEintrag(tSatz, 16, strImportTrennzeichen)
                                        ipv3version = 1
                                    End If

                                    objTNew.Item("Lagerort") = HoleEintrag(tSatz, 16 + ipv3version, strImportTrennzeichen)
                                    objTNew.Item("Bezeichnung") = HoleEintrag(tSatz, 17 + ipv3version, strImportTrennzeichen)
                                    objTNew.Item("Filialbezeichnung") = HoleEintrag(tSatz, 18 + ipv3version, strImportTrennzeichen)

                                    objTNew.Item("DummyMarker") = False
                                Else
                                    objTNew.Item("DummyMarker") = True
                                End If

                                objTNew.Item("AuswertungsDatum") = tAuswertDatum
                                objTNew.Item("AuswertungsZeit") = tAuswertZeit

                                iKASUIDENTNR = iKASUIDENTNR + 1
                                objTNew.Item("IdentPKey") = iKASUIDENTNR

                                If Not Ischnull(HoleEintrag(tSatz, 20, strImportTrennzeichen)) Then objTNew.Item("Endbestand") = HoleEintrag(tSatz, 20, strImportTrennzeichen)

                            End If

                        End If

                    ElseIf Was = "D" Then

                        ' "D" inserts a line only when no row with the same Filiale and KaBuNr
                        ' exists, and leaves an existing row unchanged.
                        tStatusText = HoleEintrag(tSatz, 12, strImportTrennzeichen)

                        tFiliale = HoleEintrag(tSatz, 1, strImportTrennzeichen)
                        tKasse = HoleEintrag(tSatz, 2, strImportTrennzeichen)

                        ' CLng throws for a non-numeric field 3, which sends the line into the
                        ' Catch.
                        tBuKaNummer = CLng(HoleEintrag(tSatz, 3, strImportTrennzeichen))

                        tInfo = tFiliale & "-" & tKasse & " " & HoleEintrag(tSatz, 4, strImportTrennzeichen)

                        tSuchnach = "Filiale = '" & Replace(tFiliale, "'", "''") & "' AND KaBuNr = " & tBuKaNummer

                        bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                        objTabelleNEU = objDSet2.Tables(InTabelle)

                        bNewSatz = True

                        If objTabelleNEU.Rows.Count >= 1 Then bNewSatz = False

                        tPrimStatus = 0

                        bZeileAnfuegen = False

                        If bNewSatz Then

                            tPrimStatus = 1

                            bZeileAnfuegen = True

                            objTNew = objTabelleNEU.NewRow()

                            objTNew.Item("Filiale") = tFiliale
                            objTNew.Item("Kasse") = tKasse

                            objTNew.Item("Datum") = HoleEintrag(tSatz, 4, strImportTrennzeichen)

                            objTNew.Item("KaBuNr") = tBuKaNummer
                            objTNew.Item("Mitarbeiter") = HoleEintrag(tSatz, 5, strImportTrennzeichen)
                            objTNew.Item("Steuersatz") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1)

                            objTNew.Item("BarBetrag") = FindeZahl(Nullwert(HoleEintrag(tSatz, 7, strImportTrennzeichen)), 0, 1)
                            objTNew.Item("UnBarBetrag") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1)

                            objTNew.Item("Buchungstext") = HoleEintrag(tSatz, 11, strImportTrennzeichen)
                            objTNew.Item("BelegNummer") = HoleEintrag(tSatz, 10, strImportTrennzeichen)
                            objTNew.Item("Status") = HoleEintrag(tSatz, 12, strImportTrennzeichen)

                            tUnbarSatzart = HoleEintrag(tSatz, 12, strImportTrennzeichen)

                            tStatusCode1 = 0
                            tStatusCode2 = 0

                            tUnbarTyp = ""

                            '*** Unbar-Buchungen ***
                            If UCase(Left(tUnbarSatzart, 3)) = "V2:" Then

                                If Not Ischnull(Mid(tUnbarSatzart, 6, 1)) Then
                                    If IsNumeric(Mid(tUnbarSatzart, 6, 1)) Then
                                        If CInt(Mid(tUnbarSatzart, 6, 1)) = 1 Then tStatusCode1 = tStatusCode1 + 10
                                    End If
                                End If

                                If Not Ischnull(Mid(tUnbarSatzart, 7, 1)) Then
                                    If IsNumeric(Mid(tUnbarSatzart, 7, 1)) Then
                                        If CInt(Mid(tUnbarSatzart, 7, 1)) = 1 Then tStatusCode1 = tStatusCode1 + 1
                                    End If
                                End If

                                If Not Ischnull(Mid(tUnbarSatzart, 8, 1)) Then
                                    If IsNumeric(Mid(tUnbarSatzart, 8, 1)) Then
                                        If CInt(Mid(tUnbarSatzart, 8, 1)) = 1 Then tStatusCode2 = tStatusCode2 + 1
                                    End If
                                End If

                                If Not Ischnull(Mid(tUnbarSatzart, 9, 2)) Then tUnbarTyp = Mid(tUnbarSatzart, 9, 2)

                            End If

                            objTNew.Item("iStatus1") = tStatusCode1
                            objTNew.Item("iStatus2") = tStatusCode2

                            objTNew.Item("UnbarTyp") = tUnbarTyp

                            objTNew.Item("BuchungstextNr") = Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen))
                            objTNew.Item("Lagerort") = HoleEintrag(tSatz, 13, strImportTrennzeichen)
                            objTNew.Item("Debitor") = HoleEintrag(tSatz, 14, strImportTrennzeichen)
                            objTNew.Item("Vorfallcode") = HoleEintrag(tSatz, 15, strImportTrennzeichen)
                            objTNew.Item("GegenkontoKasse") = HoleEintrag(tSatz, 16, strImportTrennzeichen)
                            objTNew.Item("Buchungskonto") = HoleEintrag(tSatz, 17, strImportTrennzeichen)
                            objTNew.Item("GKonto1") = HoleEintrag(tSatz, 18, strImportTrennzeichen)
                            objTNew.Item("GKonto2") = HoleEintrag(tSatz, 19, strImportTrennzeichen)
                            objTNew.Item("GKonto3") = HoleEintrag(tSatz, 20, strImportTrennzeichen)
                            objTNew.Item("GKonto4") = HoleEintrag(tSatz, 21, strImportTrennzeichen)
                            objTNew.Item("Bemerkung") = Left(HoleEintrag(tSatz, 22, strImportTrennzeichen), 255)
                            objTNew.Item("Mahnbereich") = HoleEintrag(tSatz, 23, strImportTrennzeichen)
                            objTNew.Item("Kundennummer") = HoleEintrag(tSatz, 24, strImportTrennzeichen)
                            objTNew.Item("Info") = HoleEintrag(tSatz, 25, strImportTrennzeichen)
                            objTNew.Item("Filialbezeichnung") = HoleEintrag(tSatz, 26, strImportTrennzeichen)

                            tUhrZeit = HoleEintrag(tSatz, 27, strImportTrennzeichen)

                            ' Uhrzeit is set only when field 27 is non-empty.
                            If Not Ischnull(tUhrZeit) Then objTNew.Item("Uhrzeit") = tUhrZeit

                        End If

                    ElseIf Was = "E" Then

                        '* Key: FIL / BESTELL-NR / Artikel-NR   *
                        tInfoShift = 1

                        tFiliale = HoleEintrag(tSatz, 2 - tInfoShift, strImportTrennzeichen)
                        tBestellNr = HoleEintrag(tSatz, 10 - tInfoShift, strImportTrennzeichen)

                        tBestPos = HoleEintrag(tSatz, 11 - tInfoShift, strImportTrennzeichen)

                        ' An empty or non-numeric position counts as position 1.
                        If Ischnull(tBestPos) Then
                            tBestelPos = 1
                        ElseIf Not IsNumeric(tBestPos) Then
                            tBestelPos = 1
                        Else
                            tBestelPos = CLng(tBestPos)
                        End If

                        tArtikelDatum = HoleEintrag(tSatz, 16 - tInfoShift, strImportTrennzeichen)
                        tArtikelZeit = HoleEintrag(tSatz, 17 - tInfoShift, strImportTrennzeichen)

                        tInfo = tFiliale & "-" & tBestellNr & "-" & CStr(tBestelPos) & " " & HoleEintrag(tSatz, 16 - tInfoShift, strImportTrennzeichen)

                        tSuchnach = "Filiale = '" & Replace(tFiliale, "'", "''") & "' AND Bestellungsnr = '" & Replace(tBestellNr, "'", "''") & "' AND BestPos = " & CStr(tBestelPos)

                        bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                        objTabelleNEU = objDSet2.Tables(InTabelle)

                        bNewSatz = True

                        If objTabelleNEU.Rows.Count >= 1 Then
                            objTOld = objTabelleNEU.Rows(0)

                            bNewSatz = False
                        End If

                        ' An order position with the same Filiale, order number and position is
                        ' skipped, and the stored row is not changed.
                        If Not bNewSatz Then
                            tPrimStatus = 0

                            bZeileAnfuegen = False
                        Else

                            tPrimStatus = 1

                            bZeileAnfuegen = True

                            objTNew = objTabelleNEU.NewRow()

                            objTNew.Item("Filiale") = tFiliale

                            objTNew.Item("Lagerort") = HoleEintrag(tSatz, 3 - tInfoShift, strImportTrennzeichen)
                            objTNew.Item("Debitor") = HoleEintrag(tSatz, 4 - tInfoShift, strImportTrennzeichen)

                            objTNew.Item("ArtNr") = HoleEintrag(tSatz, 5 - tInfoShift, strImportTrennzeichen)

                            objTNew.Item("ArtBez") = HoleEintrag(tSatz, 6 - tInfoShift, strImportTrennzeichen)

                            objTNew.Item("Empfaenger") = HoleEintrag(tSatz, 7 - tInfoShift, strImportTrennzeichen)

                            objTNew.Item("Lieferant_kurz") = HoleEintrag(tSatz, 8 - tInfoShift, strImportTrennzeichen)

                            objTNew.Item("Lieferant") = HoleEintrag(tSatz, 9 - tInfoShift, strImportTrennzeichen)

                            objTNew.Item("Bestellungsnr") = tBestellNr
                            objTNew.Item("BestPos") = tBestelPos

                            objTNew.Item("Menge") = FindeZahl(Nullwert(HoleEintrag(tSatz, 12 - tInfoShift, strImportTrennzeichen)), 0, 1)
                            objTNew.Item("Einzel_ek") = FindeZahl(Nullwert(HoleEintrag(tSatz, 13 - tInfoShift, strImportTrennzeichen)), 0, 1)
                            objTNew.Item("ME") = HoleEintrag(tSatz, 14 - tInfoShift, strImportTrennzeichen)
                            objTNew.Item("ArtBestNr") = HoleEintrag(tSatz, 15 - tInfoShift, strImportTrennzeichen)
                            objTNew.Item("Bestelldatum") = HoleEintrag(tSatz, 16 - tInfoShift, strImportTrennzeichen)

                            If Not Ischnull(HoleEintrag(tSatz, 17 - tInfoShift, strImportTrennzeichen)) Then objTNew.Item("Uhrzeit") = HoleEintrag(tSatz, 17 - tInfoShift, strImportTrennzeichen)

                            objTNew.Item("frei1") = HoleEintrag(tSatz, 18 - tInfoShift, strImportTrennzeichen)

                            tArtikelEK = 0
                            tBestellungMenge = 0

                            ' Gesamtpreis is Menge times Einzel_ek: 3 and 4.20 give 12.6. A
                            ' non-numeric price gives 0.
                            If IsNumeric(objTNew.Item("Menge")) Then tBestellungMenge = CDbl(objTNew.Item("Menge"))

                            If IsNumeric(objTNew.Item("Einzel_ek")) Then
                                tArtikelEK = tBestellungMenge * objTNew.Item("Einzel_ek")
                            Else
                                tArtikelEK = 0
                            End If

                            objTNew.Item("Gesamtpreis") = tArtikelEK

                            objTNew.Item("Status") = tStatusText

                            objTNew.Item("Filialbezeichnung") = HoleEintrag(tSatz, 19 - tInfoShift, strImportTrennzeichen)

                        End If

                    ElseIf Was = "F" Then

                        tFiliale = HoleEintrag(tSatz, 1, strImportTrennzeichen)

                        tArtNr = HoleEintrag(tSatz, 3, strImportTrennzeichen)

                        tVerlaufDatum = HoleEintrag(tSatz, 11, strImportTrennzeichen)
                        tLfdNr = HoleEintrag(tSatz, 9, strImportTrennzeichen)

                        tInfo = tFiliale & " - " & tArtNr & ": " & tVerlaufDatum & " " & HoleEintrag(tSatz, 4, strImportTrennzeichen)

                        ' CLng throws for a non-numeric field 9, which sends the line into the
                        ' Catch.
                        tSuchnach = "Filiale = '" & Replace(tFiliale, "'", "''") & "' AND LfdNr = " & CLng(tLfdNr) & " AND ArtikelNr = '" & Replace(tArtNr, "'", "''") & "'"

                        bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)
                        objTabelleNEU = objDSet2.Tables(InTabelle)

                        bNewSatz = True

                        If objTabelleNEU.Rows.Count >= 1 Then
                            objTOld = objTabelleNEU.Rows(0)

                            bNewSatz = False
                        End If

                        ' An existing row with the same Filiale, LfdNr and ArtikelNr is replaced.
                        ' The deletion and the new row are sent by the same adapter Update after
                        ' the Try.
                        If Not bNewSatz Then
                            objTOld.Delete()
                        End If

                        tPrimStatus = 1

                        bZeileAnfuegen = True

                        objTNew = objTabelleNEU.NewRow()

                        objTNew.Item("Filiale") = tFiliale
                        objTNew.Item("Kasse") = HoleEintrag(tSatz, 2, strImportTrennzeichen)
                        objTNew.Item("ArtikelNr") = HoleEintrag(tSatz, 3, strImportTrennzeichen)
                        objTNew.Item("Datum") = HoleEintrag(tSatz, 4, strImportTrennzeichen)
                        objTNew.Item("Menge") = FindeZahl(HoleEintrag(tSatz, 5, strImportTrennzeichen), 0, 1)
                        objTNew.Item("Restmenge") = FindeZahl(HoleEintrag(tSatz, 6, strImportTrennzeichen), 0, 1)
                        objTNew.Item("HDatum") = HoleEintrag(tSatz, 7, strImportTrennzeichen)
                        objTNew.Item("Buchtext") = HoleEintrag(tSatz, 8, strImportTrennzeichen)
                        objTNew.Item("LfdNr") = Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen))

                        objTNew.Item("EK") = FindeZahl(HoleEintrag(tSatz, 10, strImportTrennzeichen), 0, 1)
                        objTNew.Item("ArtBezeichnung") = HoleEintrag(tSatz, 11, strImportTrennzeichen)
                        objTNew.Item("Lieferant") = HoleEintrag(tSatz, 12, strImportTrennzeichen)
                        objTNew.Item("Lagerort") = HoleEintrag(tSatz, 13, strImportTrennzeichen)
                        objTNew.Item("Debitor") = HoleEintrag(tSatz, 14, strImportTrennzeichen)
                        objTNew.Item("BestellNummer") = HoleEintrag(tSatz, 15, strImportTrennzeichen)
                        objTNew.Item("BestellPosition") = HoleEintrag(tSatz, 16, strImportTrennzeichen)
                        objTNew.Item("frei1") = HoleEintrag(tSatz, 17, strImportTrennzeichen)
                        objTNew.Item("EndlieferKennzeichen") = HoleEintrag(tSatz, 18, strImportTrennzeichen)

                        objTNew.Item("BestellungsNummer") = HoleEintrag(tSatz, 19, strImportTrennzeichen)
                        objTNew.Item("Lieferscheinnummer") = HoleEintrag(tSatz, 20, strImportTrennzeichen)

                        If Not Ischnull(HoleEintrag(tSatz, 21, strImportTrennzeichen)) Then objTNew.Item("Uhrzeit") = HoleEintrag(tSatz, 21, strImportTrennzeichen)

                        objTNew.Item("Filialbezeichnung") = HoleEintrag(tSatz, 22, strImportTrennzeichen)

                        If Not Ischnull(HoleEintrag(tSatz, 23, strImportTrennzeichen)) Then objTNew.Item("WBP1") = HoleEintrag(tSatz, 23, strImportTrennzeichen)
                        If Not Ischnull(HoleEintrag(tSatz, 24, strImportTrennzeichen)) Then objTNew.Item("WBP2") = HoleEintrag(tSatz, 24, strImportTrennzeichen)
                        If Not Ischnull(HoleEintrag(tSatz, 25, strImportTrennzeichen)) Then objTNew.Item("WBP3") = HoleEintrag(tSatz, 25, strImportTrennzeichen)
                        If Not Ischnull(HoleEintrag(tSatz, 26, strImportTrennzeichen)) Then objTNew.Item("WBP4") = HoleEintrag(tSatz, 26, strImportTrennzeichen)
                        If Not Ischnull(HoleEintrag(tSatz, 27, strImportTrennzeichen)) Then objTNew.Item("WBP5") = HoleEintrag(tSatz, 27, strImportTrennzeichen)
                        If Not Ischnull(HoleEintrag(tSatz, 28, strImportTrennzeichen)) Then objTNew.Item("Bemerkung") = HoleEintrag(tSatz, 28, strImportTrennzeichen)

                        objTNew.Item("Mitarbeiter") = HoleEintrag(tSatz, 29, strImportTrennzeichen)

                        If Not Ischnull(HoleEintrag(tSatz, 30, strImportTrennzeichen)) Then objTNew.Item("Bestellposition") = HoleEintrag(tSatz, 30, strImportTrennzeichen)

                        If Not Ischnull(HoleEintrag(tSatz, 31, strImportTrennzeichen)) Then objTNew.Item("VKPreis") = HoleEintrag(tSatz, 31, strImportTrennzeichen)

                        If Not Ischnull(HoleEintrag(tSatz, 32, strImportTrennzeichen)) Then objTNew.Item("Warengruppe") = HoleEintrag(tSatz, 32, strImportTrennzeichen)

                        If Not Ischnull(HoleEintrag(tSatz, 33, strImportTrennzeichen)) Then objTNew.Item("Erfassungsdatum") = HoleEintrag(tSatz, 33, strImportTrennzeichen)

                    ElseIf Was = "G" Then

                        ' "G" and "H" share the key Lagerort (field 15), Datum (field 14),
                        ' Artikelnr (field 1) and Zaehler (field 16). They insert new keys only,
                        ' and ImportKZ "JAB" or "INV" tells the two kinds apart. CDate throws when
                        ' field 14 is not a date.
                        tLagerDatum = HoleEintrag(tSatz, 14, strImportTrennzeichen)
                        tFiliale = HoleEintrag(tSatz, 15, strImportTrennzeichen)

                        tVerwiesen = HoleEintrag(tSatz, 1, strImportTrennzeichen) & ": " & HoleEintrag(tSatz, 2, strImportTrennzeichen)
                        tInfo = tFiliale & " - " & tVerwiesen & " (" & HoleEintrag(tSatz, 13, strImportTrennzeichen) & ") " & tLagerDatum
                        tSuchnach = "Lagerort = '" & Replace(tFiliale, "'", "''") & "' AND Datum = " & strSQLDatum(CDate(tLagerDatum)) & " AND Artikelnr = '" & Replace(HoleEintrag(tSatz, 1, strImportTrennzeichen), "'", "''") & "' AND Zaehler = '" & Replace(HoleEintrag(tSatz, 16, strImportTrennzeichen), "'", "''") & "'"

                        bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)

                        objTabelleNEU = objDSet2.Tables(InTabelle)

                        bNewSatz = True

                        If objTabelleNEU.Rows.Count >= 1 Then bNewSatz = False

                        tPrimStatus = 0

                        bZeileAnfuegen = False

                        If bNewSatz Then

                            tPrimStatus = 1

                            bZeileAnfuegen = True

                            objTNew = objTabelleNEU.NewRow()

                            objTNew.Item("Lagerort") = HoleEintrag(tSatz, 15, strImportTrennzeichen)
                            objTNew.Item("Datum") = HoleEintrag(tSatz, 14, strImportTrennzeichen)
                            objTNew.Item("ArtikelNr") = HoleEintrag(tSatz, 1, strImportTrennzeichen)
                            objTNew.Item("Artikelbezeichnung") = HoleEintrag(tSatz, 2, strImportTrennzeichen)

                            objTNew.Item("Warengruppe") = HoleEintrag(tSatz, 3, strImportTrennzeichen)
                            objTNew.Item("Lieferant") = HoleEintrag(tSatz, 4, strImportTrennzeichen)
                            objTNew.Item("Steuer") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1)

                            ' Sollbestand, Lagerwert and Verkaufswert are set only when field 6 is
                            ' non-empty.
                            If Not Ischnull(HoleEintrag(tSatz, 6, strImportTrennzeichen)) Then
                                objTNew.Item("Sollbestand") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1)
                                objTNew.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1)
                                objTNew.Item("Verkaufswert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 11, strImportTrennzeichen)), 0, 1)
                            End If

                            If Not Ischnull(HoleEintrag(tSatz, 13, strImportTrennzeichen)) Then objTNew.Item("Kennzeichen") = HoleEintrag(tSatz, 13, strImportTrennzeichen)
                            If Not Ischnull(HoleEintrag(tSatz, 16, strImportTrennzeichen)) Then objTNew.Item("Zaehler") = HoleEintrag(tSatz, 16, strImportTrennzeichen)
                            If Not Ischnull(HoleEintrag(tSatz, 17, strImportTrennzeichen)) Then objTNew.Item("Marker") = HoleEintrag(tSatz, 17, strImportTrennzeichen)

                            objTNew.Item("ImportKZ") = "JAB"

                        End If

                    ElseIf Was = "H" Then

                        tLagerDatum = HoleEintrag(tSatz, 14, strImportTrennzeichen)
                        tFiliale = HoleEintrag(tSatz, 15, strImportTrennzeichen)

                        tVerwiesen = HoleEintrag(tSatz, 1, strImportTrennzeichen) & ": " & HoleEintrag(tSatz, 2, strImportTrennzeichen)
                        tInfo = tFiliale & " - " & tVerwiesen & " (" & HoleEintrag(tSatz, 13, strImportTrennzeichen) & ") " & tLagerDatum

                        tSuchnach = "Lagerort = '" & Replace(tFiliale, "'", "''") & "' AND Datum = " & strSQLDatum(CDate(tLagerDatum)) & " AND Artikelnr = '" & Replace(HoleEintrag(tSatz, 1, strImportTrennzeichen), "'", "''") & "' AND Zaehler = '" & Replace(HoleEintrag(tSatz, 16, strImportTrennzeichen), "'", "''") & "'"
                        bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle & " WHERE " & tSuchnach)

                        objTabelleNEU = objDSet2.Tables(InTabelle)

                        bNewSatz = True

                        If objTabelleNEU.Rows.Count >= 1 Then bNewSatz = False

                        tPrimStatus = 0

                        bZeileAnfuegen = False

                        If bNewSatz Then

                            tPrimStatus = 1

                            bZeileAnfuegen = True

                            objTNew = objTabelleNEU.NewRow()

                            objTNew.Item("Lagerort") = HoleEintrag(tSatz, 15, strImportTrennzeichen)

                            objTNew.Item("Datum") = HoleEintrag(tSatz, 14, strImportTrennzeichen)

                            objTNew.Item("ArtikelNr") = HoleEintrag(tSatz, 1, strImportTrennzeichen)
                            objTNew.Item("Artikelbezeichnung") = HoleEintrag(tSatz, 2, strImportTrennzeichen)
                            objTNew.Item("Warengruppe") = HoleEintrag(tSatz, 3, strImportTrennzeichen)
                            objTNew.Item("Lieferant") = HoleEintrag(tSatz, 4, strImportTrennzeichen)

                            objTNew.Item("Steuer") = FindeZahl(Nullwert(HoleEintrag(tSatz, 5, strImportTrennzeichen)), 0, 1)

                            objTNew.Item("Sollbestand") = FindeZahl(Nullwert(HoleEintrag(tSatz, 6, strImportTrennzeichen)), 0, 1)
                            objTNew.Item("Istbestand") = FindeZahl(Nullwert(HoleEintrag(tSatz, 7, strImportTrennzeichen)), 0, 1)

                            objTNew.Item("Diffbestand") = FindeZahl(Nullwert(HoleEintrag(tSatz, 8, strImportTrennzeichen)), 0, 1)
                            objTNew.Item("Lagerwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 9, strImportTrennzeichen)), 0, 1)
                            objTNew.Item("Lagerdiffwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 10, strImportTrennzeichen)), 0, 1)
                            objTNew.Item("Verkaufswert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 11, strImportTrennzeichen)), 0, 1)
                            objTNew.Item("Verkaufsdiffwert") = FindeZahl(Nullwert(HoleEintrag(tSatz, 12, strImportTrennzeichen)), 0, 1)

                            If Not Ischnull(HoleEintrag(tSatz, 13, strImportTrennzeichen)) Then objTNew.Item("Kennzeichen") = HoleEintrag(tSatz, 13, strImportTrennzeichen)
                            If Not Ischnull(HoleEintrag(tSatz, 16, strImportTrennzeichen)) Then objTNew.Item("Zaehler") = HoleEintrag(tSatz, 16, strImportTrennzeichen)
                            If Not Ischnull(HoleEintrag(tSatz, 17, strImportTrennzeichen)) Then objTNew.Item("Marker") = HoleEintrag(tSatz, 17, strImportTrennzeichen)

                            objTNew.Item("ImportKZ") = "INV"

                        End If

                    End If

                Catch ex As Exception
                    ' Sales lines whose group lookup succeeded are marked with "2" in field 25 and
                    ' stored back into the buffer. The group is flagged for the remainder file,
                    ' and the line is counted in tFehlerDatei. tIstVerkauf keeps the line from
                    ' being written on its own.
                    If Was = "A" And tFound Then
                        If tPrimStatus > 0 Then
                            If Was = "A" Then tSatz = ErsetzeEintrag(tSatz, 25, strImportTrennzeichen, "2")

                            bZeileAnfuegen = False

                            If Was = "E" Then
                                objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 2 - tInfoShift, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 10 - tInfoShift, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                            ElseIf Was = "F" Then
                                objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 1, strImportTrennzeichen) & ": " & HoleEintrag(tSatz, 9, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                            Else
                                objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                            End If

                            If Not tFirstGefunden And Was = "C" Then
                                objRestStreamWriter.WriteLine(tFilInfo)
                                tFirstGefunden = True
                            End If

                            If Not tFirstGefunden And Was = "B" Then
                                If tV3_Version Then
                                    tSatz = tSatz & tFilInfo
                                Else
                                    objRestStreamWriter.WriteLine(tFilInfo)
                                End If
                                tFirstGefunden = True
                            End If

                            If Not tRestGeschrieben And Not tIstVerkauf Then
                                objRestStreamWriter.WriteLine(tSatz)
                            End If

                            If Was = "A" Then tBonReOrg(tBonReOrgCount) = tSatz

                            tRestGeschrieben = True
                            tReOrgFehler = True

                            tFehlerDatei = tFehlerDatei + 1
                        End If
                    Else
                        ' Line errors of the other kinds are written to the error and
                        ' remainder files here but raise neither tFehler nor tFehlerDatei. The
                        ' result can then still read OK while the error file is kept. The failed
                        ' line adds no row.
                        bZeileAnfuegen = False
                        If Was = "A" Then tSatz = ErsetzeEintrag(tSatz, 25, strImportTrennzeichen, "2")

                        If Was = "E" Then
                            objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 2 - tInfoShift, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 10 - tInfoShift, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                        ElseIf Was = "F" Then
                            objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 1, strImportTrennzeichen) & ": " & HoleEintrag(tSatz, 9, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                        Else
                            objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                        End If

                        ' For "C" the header line goes to the remainder file before the first
                        ' failed line. For flat "B" the Filiale and Datum information is appended
                        ' to the failed line, and for bracketed "B" the header line is written
                        ' first.
                        If Not tFirstGefunden And Was = "C" Then
                            objRestStreamWriter.WriteLine(tFilInfo)
                            tFirstGefunden = True
                        End If

                        If Not tFirstGefunden And Was = "B" Then
                            If tV3_Version Then
                                tSatz = tSatz & tFilInfo
                            Else
                                objRestStreamWriter.WriteLine(tFilInfo)
                            End If
                            tFirstGefunden = True
                        End If

                        ' Other kinds write the failed line itself to the remainder file. "A"
                        ' keeps it only in the buffer.
                        If Not tRestGeschrieben And Not tIstVerkauf Then
                            objRestStreamWriter.WriteLine(tSatz)
                        End If

                        If Was = "A" Then tBonReOrg(tBonReOrgCount) = tSatz

                        tRestGeschrieben = True
                        tReOrgFehler = True
                    End If
                End Try

                ' Lines of a group whose lookup failed are marked with "2" in field 25, logged
                ' with field 3 and the lookup message, and counted in tFehlerDatei.
                If Was = "A" And Not tFound And Not tDoppelteVorgang Then

                    bZeileAnfuegen = False

                    tFehlerTitel = strGlobalText(1, 167)
                    tFehlerText = strGlobalText(1, 168) & " (" & tFehlerBeschreibung & ")"

                    tSatz = ErsetzeEintrag(tSatz, 25, strImportTrennzeichen, "2")

                    If Was = "A" Then tBonReOrg(tBonReOrgCount) = tSatz

                    If Was = "E" Then
                        objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 2 - tInfoShift, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 10 - tInfoShift, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                    ElseIf Was = "F" Then
                        objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 1, strImportTrennzeichen) & ": " & HoleEintrag(tSatz, 9, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                    Else
                        objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & tFehlerText & " (" & tFehlerTitel & ")")
                    End If

                    If Not tRestGeschrieben And Not tIstVerkauf Then
                        objRestStreamWriter.WriteLine(tSatz)
                    End If

                    tRestGeschrieben = True
                    tReOrgFehler = True

                    tFehlerDatei = tFehlerDatei + 1
                End If

                ' Kinds other than "A" write each added row at once. "A" keeps its rows pending
                ' until the group flush.
                If bZeileAnfuegen Then
                    Try
                        objTabelleNEU.Rows.Add(objTNew)

                        If Was <> "A" Then
                            If MSDE Then
                                SQL_objDAdapter2.Update(objDSet2, InTabelle)
                            Else
                                objDAdapter2.Update(objDSet2, InTabelle)
                            End If

                            objTabelleNEU = Nothing
                        End If

                        tImportsWritten = True

                        If bAbverkaufsdateien_ersetzen Or Was = "C" Or Was = "D" Then
                        End If

                    Catch ex As Exception
                        If Was = "A" Then tSatz = ErsetzeEintrag(tSatz, 25, strImportTrennzeichen, "2")

                        If Was = "A" Then tBonReOrg(tBonReOrgCount) = tSatz

                        If Was = "E" Then
                            objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 2 - tInfoShift, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 10 - tInfoShift, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                        ElseIf Was = "F" Then
                            objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 1, strImportTrennzeichen) & ": " & HoleEintrag(tSatz, 9, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                        Else
                            objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                        End If

                        If Not tFirstGefunden And Was = "C" Then
                            objRestStreamWriter.WriteLine(tFilInfo)
                            tFirstGefunden = True
                        End If

                        If Not tFirstGefunden And Was = "B" Then
                            If tV3_Version Then
                                tSatz = tSatz & tFilInfo
                            Else
                                objRestStreamWriter.WriteLine(tFilInfo)
                            End If
                            tFirstGefunden = True
                        End If

                        If Not tRestGeschrieben And Not tIstVerkauf Then
                            objRestStreamWriter.WriteLine(tSatz)
                        End If

                        tRestGeschrieben = True
                        tReOrgFehler = True

                        ' Failures with error number 5 go into the first figure of the result, and
                        ' all others into the second.
                        If Err.Number = 5 Then
                            tFehler = tFehler + 1
                        Else
                            tFehlerDatei = tFehlerDatei + 1
                        End If
                    End Try

                    ' Setting tErsterSatz here, after the first non-empty line, lets the next
                    ' group start flush the rows collected before it.
                    tErsterSatz = False
                Else
                    Try
                        ' Nothing is written for "A", whose rows wait for the group flush, or for
                        ' "B" and "C" header lines, which change no row. Edits and deletions of
                        ' the other kinds are sent here.
                        If Was <> "A" AndAlso Not (Was = "C" And tPrimStatus = 0 Or Was = "B" And tPrimStatus = 0) Then
                            If MSDE Then
                                SQL_objDAdapter2.Update(objDSet2, InTabelle)
                            Else
                                objDAdapter2.Update(objDSet2, InTabelle)
                            End If

                            objTabelleNEU = Nothing
                        End If

                    Catch ex As Exception
                        If Was = "A" Then tSatz = ErsetzeEintrag(tSatz, 25, strImportTrennzeichen, "2")

                        If Was = "A" Then tBonReOrg(tBonReOrgCount) = tSatz

                        If Was = "E" Then
                            objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 2 - tInfoShift, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 10 - tInfoShift, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                        ElseIf Was = "F" Then
                            objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 1, strImportTrennzeichen) & ": " & HoleEintrag(tSatz, 9, strImportTrennzeichen) & "-" & HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                        Else
                            objFehlerStreamWriter.WriteLine(HoleEintrag(tSatz, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & Err.Number & ")")
                        End If

                        If Not tFirstGefunden And Was = "C" Then
                            objRestStreamWriter.WriteLine(tFilInfo)
                            tFirstGefunden = True
                        End If

                        If Not tFirstGefunden And Was = "B" Then
                            If tV3_Version Then
                                tSatz = tSatz & tFilInfo
                            Else
                                objRestStreamWriter.WriteLine(tFilInfo)
                            End If
                            tFirstGefunden = True
                        End If

                        If Not tRestGeschrieben And Not tIstVerkauf Then
                            objRestStreamWriter.WriteLine(tSatz)
                        End If

                        tRestGeschrieben = True
                        tReOrgFehler = True

                        If Err.Number = 5 Then
                            tFehler = tFehler + 1
                        Else
                            tFehlerDatei = tFehlerDatei + 1
                        End If
                    End Try

                    tErsterSatz = False
                End If

                '*** Meldefenster anzeigen... ***
                If G_DOEVENTS_AKTIV Then
                    Application.DoEvents()
                End If

                '*** Bildschirmausgabe ***
                tVariable1 = strGlobalText(1, 189) & " " & tNeueDatei
                tVariable2 = strGlobalText(1, 190) & " " & tFiliale

                ' Kasse is added only when Ischnull does not judge it empty.
                If Not Ischnull(tKasse) Then tVariable2 = tVariable2 & ", Kasse " & tKasse

                tVariable3 = tInfo

                frmForm.StatusBar1.Text = tVariable1 & " / " & tVariable2 & " / " & tVariable3

            End If

            ' A skipped empty line also reaches this read, so blank lines never end the loop.
            tSatz = objStreamReader.ReadLine

        Loop

        ' The reader is closed here because the input file is deleted at the end.
        objStreamReader.Close()
        objStreamReader = Nothing
        objDatenstream = Nothing

        TextDateiInDatenbank = tStandardKZ & "OK"

        ' Example: with two errors of number 5 and one other error and no info line, the result is
        ' "---ERR (2/1)".
        If tFehler + tFehlerDatei > 0 Then
            TextDateiInDatenbank = tStandardKZ & "ERR (" & tFehler & "/" & tFehlerDatei & ")"
            MsgBox(tFehler & " " & strGlobalText(5, 11) & vbCr & tFehlerDatei & " " & strGlobalText(5, 12), MsgBoxStyle.OkOnly, strGlobalText(5, 13) & " " & tNeueDatei)
        End If

        ' The writers are closed before the file lengths are measured below, so the lengths
        ' include all flushed output.
        objFehlerStreamWriter.Close()
        objFehlerStreamWriter = Nothing
        objFehlerstream = Nothing

        objRestStreamWriter.Close()
        objRestStreamWriter = Nothing
        objReststream = Nothing

        objTabelleNEU = Nothing

        ' Empty error and remainder files are removed; a file holding only the encoding's
        ' preamble (BOM) is empty. If FileLen fails on the error file, the remainder file is
        ' neither measured nor removed.
        Try
            tFehlerLength = FileLen(tNeueFehlerDatei) - System.Text.Encoding.Default.GetPreamble().Length
            tRestDateiLength = FileLen(tNeueRestDatei) - System.Text.Encoding.Default.GetPreamble().Length

            If tFehlerLength = 0 Then Kill(tNeueFehlerDatei)
            If tRestDateiLength = 0 Then Kill(tNeueRestDatei)
        Catch ex As Exception
        End Try

        ' In "C", any error line causes the remainder file to be replaced by a full copy of the
        ' input file, so the whole period can be imported again.
        If Was = "C" AndAlso tFehlerLength > 0 Then
            Try
                If tRestDateiLength > 0 Then Kill(tNeueRestDatei)

                FileCopy(tNeueDatei, tNeueRestDatei)
            Catch ex As Exception
                MsgBox(strGlobalText(5, 45) & " '" & tNeueDatei & "' " & strGlobalText(5, 46) & " '" & tNeueRestDatei & "' " & strGlobalText(5, 47), MsgBoxStyle.OkOnly)
            End Try
        End If

        Try
            ' The input file is deleted whether the import succeeded or not; failed content
            ' survives only in the error and remainder files.
            Kill(tNeueDatei)
        Catch ex As Exception
            MsgBox(strGlobalText(5, 14) & " '" & tNeueDatei & "' " & strGlobalText(5, 15), MsgBoxStyle.OkOnly)
        End Try

    End Function

End Module
