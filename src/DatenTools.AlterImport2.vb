' Imports one delimited text file into a database table, reading it line by line and turning each
' line into new, changed or deleted rows of the in-memory DataTable objTabelleNEU. The letter in
' Was picks the line layout and its rules: A for bon lines, B for stock lines keyed by article and
' branch, C for a header line followed by booking lines, and D for entries keyed by branch and
' number. Lines that fail go with a message to the error file, and as they are or with a marker to
' the remainder file, so the remainder can be imported again. After the loop a single adapter
' Update writes the table back, empty error and remainder files are removed, and the source file
' is deleted unless that Update failed. Option Compare Text makes string comparisons here ignore
' case, including those of the Was letters, record types and status text.
Option Compare Text

Imports combit.ListLabel16
Imports C1.Win.C1FlexGrid
Imports System.Data.OleDb
Imports System.IO
Imports C1.Win.C1TrueDBGrid

Partial Module DatenTools

    ''' <summary>
    ''' Takes the source path, the error and remainder paths it recreates, the form whose status bar
    ''' shows progress, the table name and the layout letter; the table and its adapter come from
    ''' objDSet2 and objDAdapter2.
    ''' </summary>
    Public Function ALT2_TextDateiInDatenbank(ByVal tNeueDatei As String, ByVal tNeueFehlerDatei As String, ByVal tNeueRestDatei As String, ByVal frmForm As Form1, ByVal InTabelle As String, ByVal Was As String) As Long
        Dim objaktZeile As DataRow
        Dim z As String
        Dim d As System.IO.StreamReader
        Dim FS As System.IO.FileStream
        Dim i, a, j As Integer
        Dim ChangeData() As DataRow
        Dim ext As String
        Dim fp As System.IO.StreamWriter
        Dim fp2 As System.IO.StreamWriter
        Dim Stream As System.IO.FileStream
        Dim Stream2 As System.IO.FileStream
        Dim strTempText As String
        Dim strFelder(22) As String
        Dim feld As Boolean
        Dim k As Integer
        Dim keys(1) As Object
        Dim aktZeile As DataRow
        Dim Filiale As String
        Dim Kasse As String
        Dim AbverKasse As String
        Dim strDat3 As String
        Dim strArtNr As String
        Dim strNurAnDateiNameAnhaengen As String
        Dim AKTBestand As Double
        Dim BESTBestand As Double
        Dim AbverMenge As Integer
        Dim AbverKaBuNr As Long
        Dim Status As String
        Dim strFehlerCode, strFehlerText As String
        Dim strAktuelleArbeit1, strAktuelleArbeit2, strAktuelleArbeit3 As String
        Dim AbverMonat As String
        Dim AbverJahr As String
        Dim AbverDatum As DateTime
        Dim AbverZeit As DateTime
        Dim lngLSnummer As Long
        Dim lngFelderSoll As Long
        Dim strEinnahmen As String
        Dim dEKUmsatz, dDEKUmsatz, strBonNachDatumUhrzeit, ersetzeBonDatum, ersetzeBonUhrzeit As String
        Dim strLastBnr As String, feld_voll As Boolean, ersetzeBon As Boolean, bDatenVorhanden As Boolean, bDatenHinzugefuegt As Boolean
        Dim strQryAuswahlLast1 As String
        Dim strBezFelder As String
        Dim bUpdateFehler As Boolean = False

        Try
            ' If the source cannot be opened, only a message appears and neither the error file
            ' nor the remainder file is touched.
            FS = System.IO.File.OpenRead(tNeueDatei)
        Catch ex As Exception
            MsgBox(strGlobalText(5, 8) & " " & tNeueDatei & " " & strGlobalText(5, 9))
            Exit Function
        End Try

        ' Old error and remainder files are removed first because FileMode.CreateNew below throws
        ' when the file already exists.
        If Len(Dir(tNeueFehlerDatei, vbNormal)) > 0 Then
            Kill(tNeueFehlerDatei)
        End If
        If Len(Dir(tNeueRestDatei, vbNormal)) > 0 Then
            Kill(tNeueRestDatei)
        End If

        Try
            Stream = New FileStream(tNeueFehlerDatei, FileMode.CreateNew)
            Stream2 = New FileStream(tNeueRestDatei, FileMode.CreateNew)
        Catch ex As Exception
            ' Stream2 is only assigned once Stream exists, so closing FS and Stream covers
            ' everything opened when this handler runs.
            FS.Close()
            If Not Stream Is Nothing Then Stream.Close()
            MsgBox(strGlobalText(5, 10))
            Exit Function
        End Try

        ' All three files use Encoding.Default, the system ANSI code page, so remainder lines are
        ' written back in the encoding they were read in.
        fp = New StreamWriter(Stream, System.Text.Encoding.Default)
        fp2 = New StreamWriter(Stream2, System.Text.Encoding.Default)
        d = New StreamReader(FS, System.Text.Encoding.Default)
        AbverMonat = ""
        AbverJahr = ""
        j = 0
        a = 0
        ' k starts at -1 so that in layout C the first non-empty line reaches 0 and is taken as
        ' the header; layouts A, B and D set k themselves.
        k = -1
        feld = False
        strTempText = d.ReadLine()
        ' lngLSnummer is taken from the first line only and reused for every A line, so the
        ' padding below assumes all lines have as many fields as the first.
        lngLSnummer = AnzahlTrennzeichen(strTempText, strImportTrennzeichen)
        ' Start value for the last bon key; a first A line whose branch or field 3 is not empty
        ' cannot match it and so starts a new bon.
        strLastBnr = "-"
        ersetzeBon = True

        bDatenHinzugefuegt = False


        ' Called with SELECT * on the table; the rows left in objDSet2 are what Select, Find and
        ' Delete below see, and the final Update writes their changes back.
        bErg = NeueDBVerbindung(InTabelle, "SELECT * FROM " & InTabelle)

        objTabelleNEU = objDSet2.Tables(InTabelle)

        ' ReadLine returns Nothing at end of file; empty lines are skipped but still read past at
        ' the bottom of the loop.
        Do While Not strTempText Is Nothing
            If Len(strTempText) > 0 Then

                ' Reset per line; bDatenVorhanden True means objaktZeile is added after the Try,
                ' and each branch clears it when it only edits, deletes or skips.
                keys(0) = ""
                keys(1) = ""
                bDatenVorhanden = True

                Try
                    If Was = "A" Then
                        ' Example: a first line with 22 separators has 23 fields, so 25 - 23 = 2
                        ' separators are appended to every line and field 25 exists even when the
                        ' source leaves it out.
                        lngFelderSoll = 25
                        If lngLSnummer + 1 < lngFelderSoll Then
                            strBezFelder = ""
                            For i = 1 To lngFelderSoll - (lngLSnummer + 1)
                                strBezFelder = strBezFelder & strImportTrennzeichen
                            Next
                            strTempText = strTempText & strBezFelder
                        End If
                        k = 1


                        Select Case HoleEintrag(strTempText, 25, strImportTrennzeichen)

                            Case "1"
                                ' feld_voll follows field 25 of the current line. Only a line with
                                ' 1 there lets a new bon delete its stored rows.
                                feld_voll = True

                            Case Else
                                feld_voll = False


                        End Select

                        Filiale = HoleEintrag(strTempText, 1, strImportTrennzeichen)
                        Kasse = HoleEintrag(strTempText, 2, strImportTrennzeichen)
                        ' Field 20 converts implicitly to Integer. An empty or non-numeric value
                        ' throws here, before ersetzeBon is set, so the handler sees ersetzeBon
                        ' from the previous line.
                        AbverMenge = HoleEintrag(strTempText, 20, strImportTrennzeichen)
                        dEKUmsatz = HoleEintrag(strTempText, 21, strImportTrennzeichen)

                        ' Empty cost fields become "0" so EKPreis and DEKPreis get a number rather
                        ' than an empty string.
                        If Len(dEKUmsatz) <= 0 Then
                            dEKUmsatz = "0"
                        End If

                        dDEKUmsatz = HoleEintrag(strTempText, 22, strImportTrennzeichen)

                        If Len(dDEKUmsatz) <= 0 Then dDEKUmsatz = "0"

                        strEinnahmen = ""

                        ' Only a payment type equal to strRech1 or strLief1 adds itself and "_" as
                        ' a prefix to the bon key, keeping such bons apart from others of the same
                        ' branch and number.
                        If UCase(HoleEintrag(strTempText, 13, strImportTrennzeichen)) = UCase(strRech1) Or UCase(HoleEintrag(strTempText, 13, strImportTrennzeichen)) = UCase(strLief1) Then
                            strEinnahmen = UCase(HoleEintrag(strTempText, 13, strImportTrennzeichen)) & "_"
                        End If
                        '+++++++++ BON NR. OHNE DATUM
                        strBonNachDatumUhrzeit = strEinnahmen & Filiale & "-" & HoleEintrag(strTempText, 3, strImportTrennzeichen) & "_" & HoleEintrag(strTempText, 20, strImportTrennzeichen)
                        ' Example: branch 07, field 3 1234, field 20 -2 and no prefix give
                        ' ersetzeBonDatum "07-1234" and the row key "07-1234_-2"; strLastBnr holds
                        ' only the part without the quantity.
                        ersetzeBonDatum = strEinnahmen & Filiale & "-" & HoleEintrag(strTempText, 3, strImportTrennzeichen)
                        ersetzeBonUhrzeit = ersetzeBonDatum
                        ' And binds tighter than Or, so a bon starts when the key changes or when
                        ' the same key comes again with quantity 1 or -1. Such a repeat with field
                        ' 25 at 1 runs the deletion again, which also removes matching rows added
                        ' earlier in this run.
                        If strLastBnr <> ersetzeBonUhrzeit Or strLastBnr = ersetzeBonUhrzeit And Math.Abs(AbverMenge) = 1 Then
                            strLastBnr = ersetzeBonUhrzeit
                            ersetzeBon = True

                            ' A positive quantity selects rows whose key is ersetzeBonDatum, an
                            ' underscore and any suffix, negative ones included; a negative
                            ' quantity selects only keys with "-" after the underscore.
                            If feld_voll = True Then
                                If AbverMenge > 0 Then
                                    ext = "_%"
                                Else
                                    ext = "_-%"
                                End If
                                Try
                                    strQryAuswahlLast1 = "BonNr LIKE '" & ersetzeBonDatum & ext & "'"
                                    ChangeData = objTabelleNEU.Select(strQryAuswahlLast1)
                                    For i = 0 To ChangeData.Length - 1
                                        ChangeData(i).Delete()
                                    Next i
                                Catch ex As Exception
                                    ' A failing Select or Delete leaves ersetzeBon False. It stays
                                    ' False for the later lines of this bon until the key changes
                                    ' or a ±1 line comes, so those lines also go to the remainder
                                    ' through the block after the Try.
                                    ersetzeBon = False
                                End Try
                            End If
                        End If


                        ' With ersetzeBon False no row is built and bDatenVorhanden is cleared,
                        ' leaving the line to the remainder block below.
                        If ersetzeBon = True Then
                            objaktZeile = objTabelleNEU.NewRow()
                            objaktZeile("BonNr") = strBonNachDatumUhrzeit
                            objaktZeile("Filiale") = Filiale
                            objaktZeile("Kasse") = Kasse
                            objaktZeile("Mitarbeiter") = HoleEintrag(strTempText, 4, strImportTrennzeichen)
                            objaktZeile("Datum") = HoleEintrag(strTempText, 5, strImportTrennzeichen)
                            objaktZeile("Uhrzeit") = HoleEintrag(strTempText, 6, strImportTrennzeichen)
                            objaktZeile("ArtNr") = HoleEintrag(strTempText, 7, strImportTrennzeichen)
                            objaktZeile("ArtBez") = HoleEintrag(strTempText, 8, strImportTrennzeichen)
                            objaktZeile("Menge") = HoleEintrag(strTempText, 9, strImportTrennzeichen)
                            objaktZeile("Einzelpreis") = HoleEintrag(strTempText, 10, strImportTrennzeichen)
                            objaktZeile("Nachlass") = HoleEintrag(strTempText, 11, strImportTrennzeichen)
                            objaktZeile("Gesamtpreis") = HoleEintrag(strTempText, 12, strImportTrennzeichen)
                            objaktZeile("Zahlart") = HoleEintrag(strTempText, 13, strImportTrennzeichen)
                            objaktZeile("Warengruppe") = HoleEintrag(strTempText, 14, strImportTrennzeichen)
                            objaktZeile("Steuer") = HoleEintrag(strTempText, 15, strImportTrennzeichen)
                            objaktZeile("Kunde") = HoleEintrag(strTempText, 16, strImportTrennzeichen)
                            objaktZeile("frei1") = HoleEintrag(strTempText, 17, strImportTrennzeichen)
                            objaktZeile("frei2") = HoleEintrag(strTempText, 18, strImportTrennzeichen)
                            objaktZeile("frei3") = HoleEintrag(strTempText, 19, strImportTrennzeichen)
                            objaktZeile("EKPreis") = dEKUmsatz
                            objaktZeile("DEKPreis") = dDEKUmsatz
                            objaktZeile("KassenInfo") = HoleEintrag(strTempText, 23, strImportTrennzeichen)
                            objaktZeile("Lieferant") = HoleEintrag(strTempText, 24, strImportTrennzeichen)
                        Else
                            bDatenVorhanden = False
                        End If

                        ' Z only feeds the status bar; Z and z are the same variable because names
                        ' ignore case.
                        Z = HoleEintrag(strTempText, 5, strImportTrennzeichen) & " " & HoleEintrag(strTempText, 6, strImportTrennzeichen)

                    ElseIf Was = "B" Then
                        k = 1

                        ' Layout B lines carry no register, so "-" only fills the status bar text.
                        Kasse = "-"
                        ' N and U lines hold description, group and supplier in fields 3, 6 and 7.
                        ' A lines lack these fields, so their stock sits one place earlier and
                        ' their prices, branch and date three places earlier.
                        If HoleEintrag(strTempText, 1, strImportTrennzeichen) = "N" Or HoleEintrag(strTempText, 1, strImportTrennzeichen) = "U" Then

                            AKTBestand = HoleEintrag(strTempText, 4, strImportTrennzeichen)
                            BESTBestand = HoleEintrag(strTempText, 5, strImportTrennzeichen)
                            ' Branch and date change only when both fields are filled, so values
                            ' from an earlier line carry over to a group of lines. Clearing feld
                            ' makes the next failing line of the group get them appended in the
                            ' remainder.
                            If Len(HoleEintrag(strTempText, 10, strImportTrennzeichen)) > 0 And Len(HoleEintrag(strTempText, 11, strImportTrennzeichen)) > 0 Then
                                Filiale = HoleEintrag(strTempText, 10, strImportTrennzeichen)
                                strDat3 = HoleEintrag(strTempText, 11, strImportTrennzeichen)
                                strNurAnDateiNameAnhaengen = strImportTrennzeichen & Filiale & strImportTrennzeichen & strDat3
                                feld = False
                            End If

                        ElseIf HoleEintrag(strTempText, 1, strImportTrennzeichen) = "A" Then

                            AKTBestand = HoleEintrag(strTempText, 3, strImportTrennzeichen)
                            BESTBestand = HoleEintrag(strTempText, 4, strImportTrennzeichen)
                            If Len(HoleEintrag(strTempText, 7, strImportTrennzeichen)) > 0 And Len(HoleEintrag(strTempText, 8, strImportTrennzeichen)) > 0 Then
                                Filiale = HoleEintrag(strTempText, 7, strImportTrennzeichen)
                                strDat3 = HoleEintrag(strTempText, 8, strImportTrennzeichen)
                                strNurAnDateiNameAnhaengen = strImportTrennzeichen & Filiale & strImportTrennzeichen & strDat3
                                feld = False
                            End If

                        End If

                        strArtNr = HoleEintrag(strTempText, 2, strImportTrennzeichen)
                        keys(0) = strArtNr
                        keys(1) = Filiale

                        ' Rows.Find needs the table's primary key to be article number and then
                        ' branch; without such a key it throws and the line goes to the error
                        ' file.
                        aktZeile = objTabelleNEU.Rows.Find(keys)

                        If aktZeile Is Nothing Then
                            ' Add the row.
                            objaktZeile = objTabelleNEU.NewRow()
                            If HoleEintrag(strTempText, 1, strImportTrennzeichen) = "N" Or HoleEintrag(strTempText, 1, strImportTrennzeichen) = "U" Then
                                objaktZeile("Bezeichnung") = HoleEintrag(strTempText, 3, strImportTrennzeichen)
                                objaktZeile("Warengruppe") = HoleEintrag(strTempText, 6, strImportTrennzeichen)
                                objaktZeile("Lieferant") = HoleEintrag(strTempText, 7, strImportTrennzeichen)
                            End If
                            objaktZeile("ArtNr") = strArtNr
                            objaktZeile("aktBestand") = AKTBestand
                            objaktZeile("bestBestand") = BESTBestand

                            ' With bNeuDB set, prices are stored and stock values are derived from
                            ' them; e.g. if Nullwert yields 2.5 for the price and AKTBestand is 4,
                            ' Lagerwert becomes 10.
                            If bNeuDB = True Then
                                If HoleEintrag(strTempText, 1, strImportTrennzeichen) = "N" Or HoleEintrag(strTempText, 1, strImportTrennzeichen) = "U" Then
                                    objaktZeile("EK") = Nullwert(HoleEintrag(strTempText, 8, strImportTrennzeichen))
                                    objaktZeile("DEK") = Nullwert(HoleEintrag(strTempText, 9, strImportTrennzeichen))
                                    objaktZeile("Lagerwert") = Nullwert(HoleEintrag(strTempText, 8, strImportTrennzeichen)) * AKTBestand
                                    objaktZeile("DLagerwert") = Nullwert(HoleEintrag(strTempText, 9, strImportTrennzeichen)) * AKTBestand
                                Else
                                    objaktZeile("EK") = Nullwert(HoleEintrag(strTempText, 5, strImportTrennzeichen))
                                    objaktZeile("DEK") = Nullwert(HoleEintrag(strTempText, 6, strImportTrennzeichen))
                                    objaktZeile("Lagerwert") = Nullwert(HoleEintrag(strTempText, 5, strImportTrennzeichen)) * AKTBestand
                                    objaktZeile("DLagerwert") = Nullwert(HoleEintrag(strTempText, 6, strImportTrennzeichen)) * AKTBestand
                                End If
                            End If

                            If Len(Filiale) > 0 Then objaktZeile("Filiale") = Filiale
                            If Len(strDat3) > 0 Then objaktZeile("Datum") = strDat3
                            Z = strArtNr & " " & Filiale & " " & strDat3
                        Else

                            bDatenVorhanden = False

                            ' A stored row changes only when its Datum is not later than the
                            ' line's date, so older stock data does not overwrite newer. CDate
                            ' throws on an empty or unreadable date, which sends the line to the
                            ' error file.
                            If CDate(aktZeile("Datum")) <= CDate(strDat3) Then

                                ' BeginEdit and EndEdit apply the field changes as one edit, so
                                ' checks and change events run once at EndEdit.
                                aktZeile.BeginEdit()

                                aktZeile("aktBestand") = AKTBestand
                                aktZeile("bestBestand") = BESTBestand

                                ' Unlike a new row, a stored row gets description, group and
                                ' supplier only when bNeuDB is set.
                                If bNeuDB = True Then
                                    If HoleEintrag(strTempText, 1, strImportTrennzeichen) = "N" Or HoleEintrag(strTempText, 1, strImportTrennzeichen) = "U" Then
                                        aktZeile("EK") = Nullwert(HoleEintrag(strTempText, 8, strImportTrennzeichen))
                                        aktZeile("DEK") = Nullwert(HoleEintrag(strTempText, 9, strImportTrennzeichen))
                                        aktZeile("Lagerwert") = Nullwert(HoleEintrag(strTempText, 8, strImportTrennzeichen)) * AKTBestand
                                        aktZeile("DLagerwert") = Nullwert(HoleEintrag(strTempText, 9, strImportTrennzeichen)) * AKTBestand
                                        aktZeile("Bezeichnung") = HoleEintrag(strTempText, 3, strImportTrennzeichen)
                                        aktZeile("Warengruppe") = HoleEintrag(strTempText, 6, strImportTrennzeichen)
                                        aktZeile("Lieferant") = HoleEintrag(strTempText, 7, strImportTrennzeichen)
                                    Else
                                        aktZeile("EK") = Nullwert(HoleEintrag(strTempText, 5, strImportTrennzeichen))
                                        aktZeile("DEK") = Nullwert(HoleEintrag(strTempText, 6, strImportTrennzeichen))
                                        aktZeile("Lagerwert") = Nullwert(HoleEintrag(strTempText, 5, strImportTrennzeichen)) * AKTBestand
                                        aktZeile("DLagerwert") = Nullwert(HoleEintrag(strTempText, 6, strImportTrennzeichen)) * AKTBestand
                                    End If
                                End If

                                If Len(strDat3) > 0 Then aktZeile("Datum") = strDat3

                                aktZeile.EndEdit()

                            End If

                            Z = strArtNr & " " & Filiale & " " & strDat3

                        End If
                    ElseIf Was = "C" Then
                        ' The header line adds no row; only the lines after it set
                        ' bDatenVorhanden.
                        bDatenVorhanden = False
                        k = k + 1
                        If k = 0 Then
                            ' The header text is kept so it can open the remainder file before the
                            ' first failed booking line, which keeps the remainder importable as
                            ' layout C.
                            strNurAnDateiNameAnhaengen = strTempText

                            AbverDatum = HoleEintrag(strTempText, 1, strImportTrennzeichen)
                            AbverZeit = HoleEintrag(strTempText, 2, strImportTrennzeichen)
                            AbverMonat = Nullwert(HoleEintrag(strTempText, 3, strImportTrennzeichen))
                            AbverJahr = Nullwert(HoleEintrag(strTempText, 4, strImportTrennzeichen))
                            Filiale = HoleEintrag(strTempText, 5, strImportTrennzeichen)
                            AbverKasse = NullwertSpezial((HoleEintrag(strTempText, 6, strImportTrennzeichen)), "-")

                            strQryAuswahlLast1 = "Monat = " & AbverMonat
                            strQryAuswahlLast1 = strQryAuswahlLast1 & " and Jahr = " & AbverJahr
                            strQryAuswahlLast1 = strQryAuswahlLast1 & " and Filiale = '" & Filiale & "'"

                            ' When AbverKasse is "-", both filters leave out the Kasse condition
                            ' and so cover every register of the branch.
                            If AbverKasse <> "-" Then
                                strQryAuswahlLast1 = strQryAuswahlLast1 & " and Kasse = " & AbverKasse
                            End If

                            ' Matches stored rows of the same month, year, branch and register
                            ' whose evaluation is at or after this header's date and time.
                            strQryAuswahlLast1 = strQryAuswahlLast1 & " and ((AuswertungsDatum > " & strSQLDatum(AbverDatum) & ") or ((AuswertungsDatum = " & strSQLDatum(AbverDatum) & ") and AuswertungsZeit >= " & strSQLZeit(AbverZeit) & "))"

                            ChangeData = objTabelleNEU.Select(strQryAuswahlLast1)
                            If ChangeData.Length > 0 Then
                                ' Such rows mean this evaluation or a newer one is already stored.
                                ' Reading stops at once, nothing from this file is added, and no
                                ' Update follows because no row was added.
                                Exit Do
                            Else
                                ' Otherwise rows of the same period and register from earlier
                                ' evaluations are deleted so the following lines replace them; the
                                ' equal-time case cannot match here, as the first query already
                                ' caught it.
                                strQryAuswahlLast1 = "Monat = " & AbverMonat
                                strQryAuswahlLast1 = strQryAuswahlLast1 & " and Jahr = " & AbverJahr
                                strQryAuswahlLast1 = strQryAuswahlLast1 & " and Filiale = '" & Filiale & "'"

                                If AbverKasse <> "-" Then
                                    strQryAuswahlLast1 = strQryAuswahlLast1 & " and Kasse = " & AbverKasse
                                End If
                                strQryAuswahlLast1 = strQryAuswahlLast1 & " and ((AuswertungsDatum < " & strSQLDatum(AbverDatum) & ") or ((AuswertungsDatum = " & strSQLDatum(AbverDatum) & ") and AuswertungsZeit <= " & strSQLZeit(AbverZeit) & "))"

                                ChangeData = objTabelleNEU.Select(strQryAuswahlLast1)

                                For i = 0 To ChangeData.Length - 1
                                    ChangeData(i).Delete()
                                Next i
                            End If
                        End If

                        If k > 0 Then
                            bDatenVorhanden = True
                            objaktZeile = objTabelleNEU.NewRow()

                            ' Each booking line gives its own register in field 2, while month,
                            ' year and evaluation date and time come from the header.
                            Kasse = Nullwert(HoleEintrag(strTempText, 2, strImportTrennzeichen))

                            objaktZeile("Filiale") = Filiale
                            objaktZeile("Kasse") = Kasse
                            Z = Filiale & "-" & Kasse & " " & HoleEintrag(strTempText, 1, strImportTrennzeichen)
                            objaktZeile("Monat") = AbverMonat
                            objaktZeile("Jahr") = AbverJahr
                            objaktZeile("Datum") = HoleEintrag(strTempText, 1, strImportTrennzeichen)
                            objaktZeile("Buchungstext") = HoleEintrag(strTempText, 3, strImportTrennzeichen)
                            objaktZeile("Belegnummer") = HoleEintrag(strTempText, 4, strImportTrennzeichen)
                            objaktZeile("Sollkonto") = HoleEintrag(strTempText, 5, strImportTrennzeichen)
                            objaktZeile("Habenkonto") = HoleEintrag(strTempText, 6, strImportTrennzeichen)
                            objaktZeile("Einnahmen") = Nullwert(HoleEintrag(strTempText, 7, strImportTrennzeichen))
                            objaktZeile("Ausgaben") = Nullwert(HoleEintrag(strTempText, 8, strImportTrennzeichen))
                            objaktZeile("Steuersatz") = Nullwert(HoleEintrag(strTempText, 9, strImportTrennzeichen))
                            objaktZeile("MWVorsteuer") = Nullwert(HoleEintrag(strTempText, 10, strImportTrennzeichen))
                            objaktZeile("AuswertungsDatum") = AbverDatum
                            objaktZeile("AuswertungsZeit") = AbverZeit

                        End If
                    ElseIf Was = "D" Then

                        Status = HoleEintrag(strTempText, 12, strImportTrennzeichen)
                        Filiale = HoleEintrag(strTempText, 1, strImportTrennzeichen)
                        Kasse = HoleEintrag(strTempText, 2, strImportTrennzeichen)
                        AbverKaBuNr = HoleEintrag(strTempText, 3, strImportTrennzeichen)
                        Z = Filiale & "-" & Kasse & " " & HoleEintrag(strTempText, 4, strImportTrennzeichen)
                        keys(0) = Filiale
                        keys(1) = AbverKaBuNr

                        ' Finds the row by branch and the number in field 3, which needs a primary
                        ' key of those two columns in that order.
                        aktZeile = objTabelleNEU.Rows.Find(keys)

                        ' A status equal to strGlobalText(5, 37) only deletes the stored entry.
                        ' Any other status deletes it and adds the line as a new row, so each line
                        ' replaces its stored entry.
                        If Status = strGlobalText(5, 37) Then
                            If Not aktZeile Is Nothing Then
                                aktZeile.Delete()
                            End If

                            k = 0
                            bDatenVorhanden = False
                        Else

                            If Not aktZeile Is Nothing Then
                                aktZeile.Delete()
                            End If
                            k = 1
                            bDatenVorhanden = True
                            objaktZeile = objTabelleNEU.NewRow()
                            objaktZeile("Filiale") = Filiale
                            objaktZeile("Kasse") = Kasse
                            objaktZeile("Datum") = HoleEintrag(strTempText, 4, strImportTrennzeichen)
                            objaktZeile("KaBuNr") = AbverKaBuNr
                            objaktZeile("Mitarbeiter") = HoleEintrag(strTempText, 5, strImportTrennzeichen)
                            objaktZeile("Steuersatz") = Nullwert(HoleEintrag(strTempText, 6, strImportTrennzeichen))
                            objaktZeile("BarBetrag") = Nullwert(HoleEintrag(strTempText, 7, strImportTrennzeichen))
                            objaktZeile("UnBarBetrag") = Nullwert(HoleEintrag(strTempText, 8, strImportTrennzeichen))
                            objaktZeile("Buchungstext") = HoleEintrag(strTempText, 11, strImportTrennzeichen)
                            objaktZeile("BelegNummer") = HoleEintrag(strTempText, 10, strImportTrennzeichen)
                            objaktZeile("Status") = HoleEintrag(strTempText, 12, strImportTrennzeichen)
                            objaktZeile("BuchungstextNr") = Nullwert(HoleEintrag(strTempText, 9, strImportTrennzeichen))

                        End If
                    End If

                Catch ex As Exception
                    ' A lines are written to the error and remainder files here only when their
                    ' bon could be replaced; lines of the other layouts always.
                    If Was <> "A" Or (ersetzeBon = True AndAlso k > 0) Then
                        ' Field 25 is given "0", so re-importing this remainder line does not
                        ' delete its bon's stored rows.
                        If Was = "A" Then strTempText = ErsetzeEintrag(strTempText, 25, strImportTrennzeichen, "0")
                        bDatenVorhanden = False
                        If Was = "E" Then
                            fp.WriteLine(HoleEintrag(strTempText, 2, strImportTrennzeichen) & "-" & HoleEintrag(strTempText, 9, strImportTrennzeichen) & ": " & ex.Message & " (" & CStr(Err.Number) & ")")
                        Else
                            ' The error line holds field 3, the message and Err.Number, which VB
                            ' fills from the caught exception.
                            fp.WriteLine(HoleEintrag(strTempText, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & CStr(Err.Number) & ")")
                        End If
                        ' feld = Nothing compares with False, the Boolean default. For C the
                        ' header line is written once before the first failed line, and for B
                        ' branch and date are appended once after each change of them.
                        If feld = Nothing And Was = "C" Then
                            fp2.WriteLine(strNurAnDateiNameAnhaengen)
                            feld = True
                        End If
                        If feld = Nothing And Was = "B" Then
                            strTempText = strTempText & strNurAnDateiNameAnhaengen
                            feld = True
                        End If
                        ' a counts each line written here; the total appears in the message after
                        ' the loop.
                        fp2.WriteLine(strTempText)
                        a = a + 1
                    End If

                End Try

                ' Lines of a bon that could not be replaced get field 25 set to "1", so a later
                ' import of the remainder lets that bon delete its stored rows before adding
                ' these.
                If Was = "A" And ersetzeBon = False Then
                    bDatenVorhanden = False
                    strFehlerCode = strGlobalText(1, 167)
                    strFehlerText = strGlobalText(1, 168)
                    strTempText = ErsetzeEintrag(strTempText, 25, strImportTrennzeichen, "1")
                    fp.WriteLine(HoleEintrag(strTempText, 3, strImportTrennzeichen) & ": " & strFehlerText & " (" & strFehlerCode & ")")
                    fp2.WriteLine(strTempText)
                    a = a + 1
                End If


                If bDatenVorhanden = True Then
                    Try
                        ' Add can throw, for example when the key is already present; the line is
                        ' then written like in the handler above.
                        objTabelleNEU.Rows.Add(objaktZeile)
                        bDatenHinzugefuegt = True

                    Catch ex As Exception
                        If Was = "A" Then strTempText = ErsetzeEintrag(strTempText, 25, strImportTrennzeichen, "0")
                        fp.WriteLine(HoleEintrag(strTempText, 3, strImportTrennzeichen) & ": " & ex.Message & " (" & CStr(Err.Number) & ")")
                        If feld = Nothing And Was = "C" Then
                            fp2.WriteLine(strNurAnDateiNameAnhaengen)
                            feld = True
                        End If
                        If feld = Nothing And Was = "B" Then
                            strTempText = strTempText & strNurAnDateiNameAnhaengen
                            feld = True
                        End If
                        fp2.WriteLine(strTempText)

                        ' j counts add failures whose Err.Number is 5 and a counts all other
                        ' written lines; both totals are shown separately after the loop.
                        If Err.Number() = 5 Then
                            j += 1
                        Else
                            a += 1
                        End If

                    End Try

                End If

                ' DoEvents lets the form repaint and show the status text during long imports when
                ' G_DOEVENTS_AKTIV is set.
                If G_DOEVENTS_AKTIV = True Then
                    Application.DoEvents()
                End If

                strAktuelleArbeit1 = "Datei " & tNeueDatei
                strAktuelleArbeit2 = "Filiale " & Filiale & ", Kasse " & Kasse & ":"
                strAktuelleArbeit3 = Z

                ' Branch, register and Z are whatever the last line that set them left, so a line
                ' that sets none of them shows older values.
                frmForm.StatusBar1.Text = strAktuelleArbeit1 & "/" & strAktuelleArbeit2 & "/" & strAktuelleArbeit3

            End If

            strTempText = d.ReadLine()
        Loop


        ' The Update runs only when at least one Rows.Add in the loop succeeded; a failure sets
        ' bUpdateFehler, which keeps the source file below.
        If bDatenHinzugefuegt = True Then
            Try
                ' A single Update writes all adds, changes and deletes. If it fails, a
                ' message appears, and the source file is kept below.
                objDAdapter2.Update(objDSet2, InTabelle)
            Catch ex As Exception
                bUpdateFehler = True
                MsgBox(ex.Message)
            End Try
        End If


        ' Closing the reader also closes FS, which must happen before the source file can be
        ' deleted at the end.
        d.Close()
        d = Nothing
        FS = Nothing

        If j + a > 0 Then
            MsgBox(j & " " & strGlobalText(5, 11) & Chr(13) & a & " " & strGlobalText(5, 12), MsgBoxStyle.OkOnly, strGlobalText(5, 13) & " " & tNeueDatei)
        End If

        ' Closing the writers flushes their buffers, so FileLen below sees the final sizes.
        fp.Close()
        fp = Nothing
        Stream = Nothing
        fp2.Close()
        fp2 = Nothing
        Stream2 = Nothing
        objTabelleNEU = Nothing

        Try
            ' Files that received no line are removed; any error here is ignored.
            If FileLen(tNeueFehlerDatei) = 0 Then
                Kill(tNeueFehlerDatei)
            End If
            If FileLen(tNeueRestDatei) = 0 Then
                Kill(tNeueRestDatei)
            End If
        Catch ex As Exception

        End Try

        Try
            ' The source file is deleted whenever this point is reached and the Update did not fail,
            ' including after the early stop for an evaluation that is already stored.
            If Not bUpdateFehler Then Kill(tNeueDatei)
        Catch ex As Exception
            MsgBox(strGlobalText(5, 14) & " '" & tNeueDatei & "' " & strGlobalText(5, 15))

        End Try

    End Function

End Module
