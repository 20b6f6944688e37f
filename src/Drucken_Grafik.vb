' Prints evaluation grids with ListLabel. It covers a data-bound list, day-column lists built from
' grid rows or from conversion-table entries that merge matching grid rows, a pass doing that
' merging and summing without ListLabel, and a top-50 article list filled from sales rows. The
' chart and top-50 routines check the layout file, register variables and fields, open the
' designer or start a job, define the variables again and send one record per row via
' LlPrintFields before ending the job. Suche_Gridzeile fills the module arrays strSummenZeilen and
' Ebene3, which callers read right after each call. Option Compare Text makes plain string
' comparisons here ignore case.
Option Compare Text
Imports combit.ListLabel16
Imports System.IO
Imports System.ComponentModel
Imports System.Text
Module Drucken_Grafik
    ' Zur abteilungsweisen Auswertung
    Dim strAktuelleGridZeile() As String
    ''' <summary>
    ''' Per-column totals written by Suche_Gridzeile, indexed by grid column; every numeric cell of
    ''' every matching row is added from the first evaluation column on. The callers ReDim it to the
    ''' grid column count before the first search, because the search writes into it without
    ''' resizing.
    ''' </summary>
    Dim strSummenZeilen() As String
    ''' <summary>
    ''' Bucket table for the sixth evaluation column. Row 1 takes grid rows whose column 4 is empty,
    ''' rows 2 and 3 those whose column 4 equals their column 1 value, and row 4 all others. Column
    ''' 2 holds the running total as a string and column 3 the suffix of the field name it prints
    ''' under; cell (0, 0) holds 4, the bucket count.
    ''' </summary>
    Dim Ebene3(25, 4) As String

    ' Zur genauen ArtikelNr-Auswertung
    Public Grid_fuer_LuL(53, 20) As String

    ''' <summary>
    ''' Opens the designer on the data-bound ListLabel1 of a new ContainerfuerGlobaleControls, then
    ''' prints from it. The fields come from the table named by Tabelle in uoDataset through
    ''' DataSource and DataMember, so none is defined by hand. If Design throws, its message is
    ''' shown and Print is not attempted; a Print failure only shows its message.
    ''' </summary>
    Public Sub LuLDrucken1(ByVal uoDataset As Object, ByVal Tabelle As String)

        Dim objContainerFuerGlobaleControls As ContainerfuerGlobaleControls = New ContainerfuerGlobaleControls
        With objContainerFuerGlobaleControls
            .ListLabel1.AdvancedDataBinding = True
            .ListLabel1.DataSource = uoDataset
            .ListLabel1.DataMember = Tabelle
            .ListLabel1.AutoProjectType = LlProject.List
            ' No layout path is given here, so AutoFileAlsoNew and AutoShowSelectFile let the user
            ' pick or create the list project in a dialog, and AutoShowPrintOptions asks for print
            ' options before output.
            .ListLabel1.AutoFileAlsoNew = True
            .ListLabel1.AutoShowSelectFile = True
            .ListLabel1.AutoShowPrintOptions = True

            Try
                .ListLabel1.Design()
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            Try
                .ListLabel1.Print()
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
        End With
    End Sub
    ''' <summary>
    ''' Prints the grid rows in grid order, without a conversion table. When bFENVIRO is set, a row
    ''' with the key pair checked below is remembered. It is printed again as an extra record after
    ''' the block of rows whose column 0 equals the key checked below.
    ''' </summary>
    Public Sub LuLDrucken2_alt_ohne_Umsetzungstabelle(ByVal objAufrufForm As Object, ByVal uoDataset As Object, Anzeigegrid As Object, ByVal Tabelle As String, ByVal strLayoutNamekurz As String, ByVal bStartDesigner As Boolean,
        ByVal iGruppenSpaltenAnz As Integer,
                    ByVal strAuswertName As String,
                    ByVal strDatVon As String,
        ByVal strDatBis As String,
                    ByVal strAuswahl As String,
                    ByVal strFilvon As String,
        ByVal strFilbis As String,
                    ByVal strKassvon As String,
        ByVal strKassbis As String,
                    ByVal strBeda As String,
                    ByVal strBedb As String,
        ByVal strBedc As String,
        ByVal iLayoutID As Integer)
        ' -----------------------------------------------------------------------------
        ' Druckt die Grafikspalten der Auswertungen ZAD (2) und ZEK (1)
        ' -----------------------------------------------------------------------------
        Dim objContainerFuerGlobaleControls As ContainerfuerGlobaleControls = New ContainerfuerGlobaleControls
        Dim lstLst As ListLabel = New ListLabel
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim iAnzahlDurchläufe As Integer
        Dim iAnzahlDesGridspalten As Integer
        Dim strLayoutname As String
        Dim bIstZeilensummen As Boolean
        Dim bSummenzeileDrucken As Boolean
        Dim bvorhogekommazahl As Boolean
        Dim bMitDruckdialog As Boolean
        Dim FeldName As String
        Dim iAuszudruckendeSpaltenAnz As Integer
        Dim dPosit As Date
        ' Weekday table used with index 1 to 7, Monday first. Column 1 is the label printed in
        ' weekly layouts; column 2 is the leading caption digit for that weekday, running 2 to 7
        ' for Monday to Saturday and 1 for Sunday, the same numbering as VB's Weekday. Index 0
        ' stays empty.
        Dim text(7, 2) As String
        Dim uFelder() As Object
        ' uFelder_Summe is refilled from every printed row; uFelder is the copy taken at the row
        ' that starts a block and is sent as an extra record once the block ends. Both use the
        ' slot order: group columns, then six evaluation columns, then one slot per day.
        Dim uFelder_Summe() As Object

        ' Programm zur Erstellung von druckfertigen Grafikelementen
        ' Ziel: Erstellung einer Druckdatei mit Hilfe von LuL zur Erstellung des Grafikdruckes

        '    Auswertung des grids und stellvertretende Analyse der Tage
        Dim iAnzDzuWertendeSpalten As Integer
        Dim iAnzahlSpaltenbezeichner As Integer
        Dim bKalendertagevorkommen As Boolean

        ' Auswertungsspalten

        text(1, 1) = "Mo"
        text(2, 1) = "Di"
        text(3, 1) = "Mi"
        text(4, 1) = "Do"
        text(5, 1) = "Fr"
        text(6, 1) = "Sa"
        text(7, 1) = "So"

        text(1, 2) = "2"
        text(2, 2) = "3"
        text(3, 2) = "4"
        text(4, 2) = "5"
        text(5, 2) = "6"
        text(6, 2) = "7"
        text(7, 2) = "1"

        ' Welches Layout wieviele Monate
        If iLayoutID = 1 Or iLayoutID = 2 Then
            ' Layout ids 1 and 2 get 31 day slots with Datum fields and weekday names taken from
            ' the dates. Every other id gets 7 weekday slots labelled from text(k, 1).
            iAnzahlDurchläufe = 1
        Else
            iAnzahlDurchläufe = 2
        End If

        ' bMitDruckdialog is set True and not changed in this routine, so the job starts in export
        ' mode with the options dialog. The Normal-mode branch below runs only if this line
        ' changes.
        bMitDruckdialog = True

        ' The grid is read as iGruppenSpaltenAnz group columns, then six evaluation columns, then
        ' the day columns. Example: a 40-column grid with 4 group columns leaves 40 - 4 - 6 = 30
        ' day captions for the matching loop below.
        iAnzDzuWertendeSpalten = 6

        ' Test Layout ein oder zweimonatig
        If iAnzahlDurchläufe = 1 Then
            iAnzahlDesGridspalten = 31
        Else
            iAnzahlDesGridspalten = 7
        End If
        iAuszudruckendeSpaltenAnz = Anzeigegrid.Columns.Count - (iAnzDzuWertendeSpalten + iGruppenSpaltenAnz)

        ' The job runs on the container's ListLabel1; the ListLabel created with New in the
        ' declarations is replaced here before any of its members is used.
        lstLst = objContainerFuerGlobaleControls.ListLabel1

        ' Anzahl der endgültigen Spalten in der Gruppe
        iAnzahlSpaltenbezeichner = Anzeigegrid.Columns.count - iGruppenSpaltenAnz - iAnzDzuWertendeSpalten

        strLayoutname = strVorlagenVerzeichnis & strLayoutNamekurz
        ' Dir$ returns an empty string for a missing file, so a missing layout stops the routine
        ' with a warning before any ListLabel call.
        If Len(Dir$(strLayoutname)) <= 0 Then
            MsgBox("Layoutdatei '" & strLayoutname & "' nicht vorhanden", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        ' --------------------------------------------------------
        ' LL-Variablen erzeugen
        ' --------------------------------------------------------
        Try
            ' Variable statische Felder = hier Name und Wert in unterschiedlichen Feldern
            lstLst.Core.LlDefineVariableStart()
            ' This first round registers variable names and types with the core before the
            ' designer or job exists. After the job starts, the same variables are defined again
            ' so the printed header receives them.
            lstLst.Core.LlDefineVariableExt("Auswertung", strAuswertName, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Zeitraum_von", strDatVon, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Auswertungsdatum", Now, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Zeitraum_bis", strDatBis, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Selektion", strAuswahl, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Filiale_von", strFilvon, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Filiale_bis", strFilbis, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Kasse_von", strKassvon, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Kasse_bis", strKassbis, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Bedingung_a", strBeda, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Bedingung_b", strBedb, LlFieldType.Text)
            lstLst.Core.LlDefineVariableExt("Bedingung_c", strBedc, LlFieldType.Text)

            ' Field names carry two-digit suffixes (Gruppe01, Auswertung01, Tag01, Wochentag01,
            ' Datum01), so the layout must use exactly these names. In this round, evaluation
            ' fields get the fixed values 101 to 106 and day fields 201 upward; each record
            ' replaces them later.
            lstLst.Core.LlDefineFieldStart()

            ' Gruppenfelder bestücken
            For j = 1 To (iGruppenSpaltenAnz)
                lstLst.Core.LlDefineFieldExt("Gruppe" & Format(j, "00"), "GWert" & Format(j, "00"), LlFieldType.Text)
            Next

            ' Auswertungsfelder bestücken
            For j = 1 To iAnzDzuWertendeSpalten
                lstLst.Core.LlDefineFieldExt("Auswertung" & Format(j, "00"), CStr(100 + j), LlFieldType.Numeric)
            Next

            For j = 1 To iAnzahlDesGridspalten
                lstLst.Core.LlDefineFieldExt("Tag" & Format(j, "00"), CStr(200 + j), LlFieldType.Numeric)
            Next

            For j = 1 To iAnzahlDesGridspalten
                lstLst.Core.LlDefineFieldExt("Wochentag" & Format(j, "00"), "WTagWert" & Format(j, "00"), LlFieldType.Text)
            Next

            ' Datum fields exist only for the 31-slot layouts; the 7-slot layouts never define
            ' them.
            If iAnzahlDurchläufe = 1 Then
                For j = 1 To iAnzahlDesGridspalten
                    lstLst.Core.LlDefineFieldExt("Datum" & Format(j, "00"), "DatWert" & Format(j, "00"), LlFieldType.Text)
                Next
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            Exit Sub
        End Try

        ' --------------------------------------------------------
        ' LL-Layout definieren und Drucken
        ' --------------------------------------------------------
        If bStartDesigner Then

            ' Auswahl der Layoutdatei mittels Designer:
            Try
                ' Designer mode prints nothing: the designer opens the layout with the fields
                ' registered above, and the routine ends once the call returns.
                lstLst.Core.LlDefineLayout(objAufrufForm.Handle, "Designer", LlProject.List, strLayoutname)
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try

        Else

            Try
                If bMitDruckdialog = True Then
                    ' Export mode plus the options dialog lets the user choose the destination.
                    ' The choice is read back below through PrintDlgDest and decides whether the
                    ' preview is shown.
                    lstLst.Core.LlPrintWithBoxStart(LlProject.List,
                                           strLayoutname,
                                           LlPrintMode.Export,
                                           LlBoxType.NormalWait,
                                           objAufrufForm.Handle,
                                           "Einen Moment bitte ...")

                    lstLst.Core.LlPrintOptionsDialog(objAufrufForm.Handle, "")
                Else
                    lstLst.Core.LlPrintWithBoxStart(LlProject.List,
                                           strLayoutname,
                                           LlPrintMode.Normal,
                                           LlBoxType.NormalWait,
                                           objAufrufForm.Handle,
                                           "Einen Moment bitte ...")
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            ' A destination value of 2 makes the routine display the preview after LlPrintEnd and
            ' then delete its files; any other value skips that step.
            bvorhogekommazahl = lstLst.Core.LlPrintGetOption(LlPrintOption.PrintDlgDest) = 2

            ' Variable statische Felder im Printjob anhängen
            Try
                lstLst.Core.LlDefineVariableStart()
                lstLst.Core.LlDefineVariableExt("Auswertung", strAuswertName, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Zeitraum_von", strDatVon, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Auswertungsdatum", Now, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Zeitraum_bis", strDatBis, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Selektion", strAuswahl, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Filiale_von", strFilvon, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Filiale_bis", strFilbis, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Kasse_von", strKassvon, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Kasse_bis", strKassbis, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Bedingung_a", strBeda, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Bedingung_b", strBedb, LlFieldType.Text)
                lstLst.Core.LlDefineVariableExt("Bedingung_c", strBedc, LlFieldType.Text)
                ' After the header variables, LlPrint is repeated as long as it returns -998; the
                ' per-row records start only after this loop.
                Do While lstLst.Core.LlPrint() = -998

                Loop
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            ' Slot layout for both records: group columns from 0, the evaluation columns after
            ' them, and day k at group + 6 + k - 1. Example with 4 group columns and 31 days:
            ' evaluation slots 4 to 9, day slots 10 to 40, array bound 41.
            ReDim uFelder(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + iAnzahlDesGridspalten)
            ReDim uFelder_Summe(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + iAnzahlDesGridspalten)

            ' Set when the block-start row is seen and cleared once the remembered record has been
            ' printed, so at most one remembered record is pending at a time.
            bIstZeilensummen = False

            ' Variable Felder im Printjob anhängen
            For i = 1 To Anzeigegrid.rowcount

                Try
                    ' Progress is the 1-based row share in percent, rounded. Example: row 3 of 8
                    ' gives Int(37.5 + 0.5) = 38.
                    lstLst.Core.LlPrintSetBoxText("Printing ...", Int(i / Anzeigegrid.rowcount * 100 + 0.5))

                    lstLst.Core.LlDefineFieldStart()

                    ' The row pointer is moved to i, then to 0 while captions are read, then back
                    ' to i. Cell values are always read by index as (i - 1, column), because i
                    ' counts from 1 while grid cells count from 0.
                    Anzeigegrid.row = i

                    ' The first two slots of the remembered record get these fixed texts on every
                    ' row. Group values are copied only from column 2 on: j >= 3 writes slot j -
                    ' 1.
                    uFelder_Summe(0) = "0200"
                    uFelder_Summe(1) = "Sonderausstellung"

                    For j = 1 To (iGruppenSpaltenAnz)
                        lstLst.Core.LlDefineFieldExt("Gruppe" & Format(j, "00"), NixNullString(Anzeigegrid(i - 1, j - 1)), LlFieldType.Text)
                        If j >= 3 Then
                            uFelder_Summe(j - 1) = NixNullString(Anzeigegrid(i - 1, j - 1))
                        End If
                    Next

                    For j = 1 To (iAnzDzuWertendeSpalten)
                        ' The printed field goes through NixNullZahl, while the remembered record
                        ' keeps the cell as a string via NixNullString; both read evaluation
                        ' column group + j - 1.
                        lstLst.Core.LlDefineFieldExt("Auswertung" & Format(j, "00"), NixNullZahl(Anzeigegrid(i - 1, iGruppenSpaltenAnz + j - 1)), LlFieldType.Numeric)
                        uFelder_Summe(iGruppenSpaltenAnz + j - 1) = NixNullString(Anzeigegrid(i - 1, iGruppenSpaltenAnz + j - 1))
                    Next


                    ' For each slot k, the captions of the day columns are scanned for the one
                    ' belonging to k. j counts from 1 here, so when Exit For stops the scan,
                    ' column group + 6 + j - 1 is both the matched caption and the cell whose
                    ' value fills Tag k.
                    For k = 1 To iAnzahlDesGridspalten       ' Der Reihe nach die Monatstage

                        bKalendertagevorkommen = False

                        ' Monatsbestandteil feststellen:
                        For j = 1 To iAnzahlSpaltenbezeichner
                            Anzeigegrid.row = 0

                            FeldName = NixNullString(Anzeigegrid.columns(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j - 1).caption)

                            Anzeigegrid.row = i

                            If iAnzahlDurchläufe = 1 Then

                                ' Monthly layouts match on the first two caption characters.
                                ' Example: a caption starting "07" gives Int("07") = 7 and fills
                                ' slot 7; a caption whose first two characters are not numeric
                                ' never matches.
                                If IsNumeric(Left(FeldName, 2)) Then

                                    If Int(Left(FeldName, 2)) = k Then

                                        bKalendertagevorkommen = True
                                        Exit For

                                    End If
                                End If

                            Else

                                If IsNumeric(Left(FeldName, 1)) Then

                                    ' Weekly layouts match on the first caption character only.
                                    ' Example: a caption starting "2" fills slot 1 (Mo), and one
                                    ' starting "1" fills slot 7 (So), following text(k, 2).
                                    If Left(FeldName, 1) = text(k, 2) Then

                                        bKalendertagevorkommen = True
                                        Exit For

                                    End If

                                End If

                            End If

                        Next

                        ' Tag der Woche

                        If IsDate(strDatVon) Then

                            ' When strDatVon is not a date, no Datum, Wochentag or Tag field is
                            ' set for any slot of the row, and the remembered record's day slots
                            ' keep their earlier contents.
                            If iAnzahlDurchläufe = 1 Then

                                ' Überprüfen ob der Monat in dem Tätigen Zeitraum vorhanden ist:
                                dPosit = DateAdd(DateInterval.Day, (k - 1), CType(strDatVon, Date))
                                ' Slot k shows the start date plus k - 1 days while that date is
                                ' still in the start month. Example: starting on the 1st of a
                                ' 30-day month, k = 31 lands on the next month's 1st, so Datum31
                                ' and Wochentag31 get "--".
                                If Month(CType(strDatVon, Date)) = Month(dPosit) Then
                                    lstLst.Core.LlDefineFieldExt("Datum" & Format(k, "00"), dPosit, LlFieldType.Text)
                                    lstLst.Core.LlDefineFieldExt("Wochentag" & Format(k, "00"), Format(dPosit, "ddd"), LlFieldType.Text)

                                    ' Beginn des Tagessummendruckes
                                    If bKalendertagevorkommen = True Then
                                        ' A matched slot prints the cell of the matched column and
                                        ' stores it in the remembered record; an unmatched slot
                                        ' prints 0 and stores "0".
                                        lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), NixNullZahl(Anzeigegrid(i - 1, iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j - 1)), LlFieldType.Numeric)
                                        uFelder_Summe(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + k - 1) = NixNullZahl(Anzeigegrid(i - 1, iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j - 1))
                                    Else
                                        lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), 0, LlFieldType.Numeric)
                                        uFelder_Summe(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + k - 1) = "0"
                                    End If
                                Else
                                    ' Days beyond the start month still print a Tag value when a
                                    ' caption matched; only Datum and Wochentag become "--".
                                    lstLst.Core.LlDefineFieldExt("Datum" & Format(k, "00"), "--", LlFieldType.Text)
                                    lstLst.Core.LlDefineFieldExt("Wochentag" & Format(k, "00"), "--", LlFieldType.Text)

                                    ' Beginn des Tagessummendruckes
                                    If bKalendertagevorkommen = True Then
                                        lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), NixNullZahl(Anzeigegrid(i - 1, iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j - 1)), LlFieldType.Numeric)
                                    Else
                                        lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), 0, LlFieldType.Numeric)
                                        uFelder_Summe(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + k - 1) = "0"
                                    End If
                                End If

                            Else    ' Tage der Woche

                                ' Weekly layouts take the label from text(k, 1) and need no date
                                ' for it, although the whole day block still runs only when
                                ' strDatVon is a date.
                                lstLst.Core.LlDefineFieldExt("Wochentag" & Format(k, "00"), text(k, 1), LlFieldType.Text)

                                ' Beginn des Tagessummendruckes
                                If bKalendertagevorkommen = True Then
                                    lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), NixNullZahl(Anzeigegrid(i - 1, iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j - 1)), LlFieldType.Numeric)
                                    uFelder_Summe(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + k - 1) = NixNullZahl(Anzeigegrid(i - 1, iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j - 1))
                                Else
                                    lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), 0, LlFieldType.Numeric)
                                    uFelder_Summe(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + k - 1) = "0"
                                End If

                            End If

                        End If

                    Next

                    ' While LlPrintFields returns -998, LlPrint is called and the same record is
                    ' sent again; the loop ends on any other result.
                    Do While lstLst.Core.LlPrintFields() = -998

                        lstLst.Core.LlPrint()

                    Loop

                    ' The current row's record has already been sent above, so the remembered
                    ' record, when due, always follows the row that ends the block.
                    If bFENVIRO Then   ' Definiert in den Allgemeinheiten

                        ' Überprüfe ob wir eine 1.Zeile haben
                        If NixNullString(Anzeigegrid(i - 1, 0)) = "0100" And
                                NixNullString(Anzeigegrid(i - 1, 2)) = "10240" Then

                            ' The block start copies everything the remembered record holds so far
                            ' into uFelder. A second block start before the block ends overwrites
                            ' that copy.
                            bIstZeilensummen = True
                            For k = 1 To (iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + iAnzahlDesGridspalten)
                                uFelder(k - 1) = uFelder_Summe(k - 1)
                            Next

                        End If

                        ' Überprüfe ob nach dieser Zeile die gemerkte Summenzeile gedruckt werden muss
                        If bIstZeilensummen AndAlso NixNullString(Anzeigegrid(i - 1, 0)) = "0200" Then

                            ' Because i counts from 1, Anzeigegrid(i, 0) is the next grid row. The
                            ' remembered record is due at the last row, when the next row has the
                            ' pair "0200"/"10250", or when the next row's column 0 is not "0200";
                            ' otherwise it waits for a later "0200" row.
                            bSummenzeileDrucken = False
                            If i = Anzeigegrid.rowcount Then
                                bSummenzeileDrucken = True
                            ElseIf NixNullString(Anzeigegrid(i, 0)) = "0200" And NixNullString(Anzeigegrid(i, 2)) = "10250" Then
                                bSummenzeileDrucken = True
                            ElseIf NixNullString(Anzeigegrid(i, 0)) <> "0200" Then
                                bSummenzeileDrucken = True
                            End If

                            If bSummenzeileDrucken Then
                                ' Flag zurücksetzen:
                                bIstZeilensummen = False

                                ' Only Gruppe, Auswertung and Tag fields are defined for the extra
                                ' record; Datum and Wochentag are not set again here.
                                For j = 1 To iGruppenSpaltenAnz
                                    lstLst.Core.LlDefineFieldExt("Gruppe" & Format(j, "00"), NixNullString(uFelder(j - 1)), LlFieldType.Text)
                                Next

                                For j = 1 To iAnzDzuWertendeSpalten
                                    lstLst.Core.LlDefineFieldExt("Auswertung" & Format(j, "00"), NixNullZahl(uFelder(iGruppenSpaltenAnz + j - 1)), LlFieldType.Numeric)
                                Next

                                For j = 1 To iAnzahlDesGridspalten
                                    lstLst.Core.LlDefineFieldExt("Tag" & Format(j, "00"), NixNullZahl(uFelder(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j - 1)), LlFieldType.Numeric)
                                Next

                                Do While lstLst.Core.LlPrintFields() = -998
                                    lstLst.Core.LlPrint()
                                Loop
                            End If

                        End If

                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)
                    Exit Sub
                End Try

            Next

            ' Felder drucken
            Try
                ' LlPrintFieldsEnd is repeated while it returns -998; only then is the job closed.
                Do While lstLst.Core.LlPrintFieldsEnd() = -998
                Loop
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            ' Printend
            Try
                ' LlPrintEnd closes the job; the preview step below runs only after this.
                lstLst.Core.LlPrintEnd(0)
            Catch ex As Exception
                MsgBox(ex.Message)
                Exit Sub
            End Try

            ' Preview anzeigen
            If bvorhogekommazahl Then
                Try
                    ' The preview is displayed for the layout, and LlPreviewDeleteFiles is called
                    ' once that call returns.
                    lstLst.Core.LlPreviewDisplay(strLayoutname, "", objAufrufForm.Handle)
                    lstLst.Core.LlPreviewDeleteFiles(strLayoutname, "")
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Prints one record per conversion-table entry, or per grid row when the table cannot be
    ''' opened or layout 2 is used. Each record holds the merged totals of all grid rows sharing the
    ''' entry's keys, plus year-sum variables and four bucket fields. Counted day values are added
    ''' to AKTUELLEGRIDBESUCHERSUMME, and BS_JAHRDETAILSSUMMEN may be filled. A failing step shows
    ''' its message and returns False.
    ''' </summary>
    Public Function LuLDrucken2(ByVal objAufrufForm As Object, ByVal uoDataset As Object, Anzeigegrid As Object, ByVal Tabelle As String, ByVal strLayoutNamekurz As String, ByVal bStartDesigner As Boolean,
        ByVal iGruppenSpaltenAnz As Integer,
                    ByVal strAuswertName As String,
                    ByVal strDatVon As String,
        ByVal strDatBis As String,
                    ByVal strAuswahl As String,
                    ByVal strFilvon As String,
        ByVal strFilbis As String,
                    ByVal strKassvon As String,
        ByVal strKassbis As String,
                    ByVal strBeda As String,
                    ByVal strBedb As String,
        ByVal strBedc As String,
        ByVal iLayoutID As Integer,
        ByVal strBSUTVariante As String,
        ByVal bJahressummen_ausgewaehlt As Boolean) As Boolean
        ' -----------------------------------------------------------------------------
        ' Druckt die Grafikspalten der Auswertung ZAD, ZEK und ZT (immer mit Vorjahres- oder Jahressummen)
        ' -----------------------------------------------------------------------------
        ' F1 als existierende Form laden:
        Dim frmktest As Form1 = New Form1
        Dim lstLst As ListLabel = New ListLabel
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim iAnzahlDurchläufe As Integer
        Dim iAnzahlDesGridspalten As Integer
        Dim strLayoutname As String
        Dim bIstZeilensummen As Boolean
        Dim bvorhogekommazahl As Boolean
        Dim bMitDruckdialog As Boolean
        Dim FeldName As String
        Dim iAuszudruckendeSpaltenAnz As Integer
        Dim dPosit As Date
        Dim text(7, 2) As String

        ' Programm zur Erstellung von druckfertigen Grafikelementen
        ' Ziel: Erstellung einer Druckdatei mit Hilfe von LuL zur Erstellung des Grafikdruckes

        '    Auswertung des grids und stellvertretende Analyse der Tage
        Dim iAnzDzuWertendeSpalten As Integer
        Dim iAnzahlSpaltenInGrid As Integer
        Dim iAnzahlSpaltenbezeichner As Integer
        Dim bKalendertagevorkommen As Boolean

        ' Zur abteilungsweisen Auswertung
        Dim strVJAktuelleGridZeile() As String
        Dim lSpalte As Long
        Dim iZeilenNr As Integer

        ' Zur genauen ArtikelNr-Auswertung
        Dim gridZeilensumme As Double

        Dim intPrintResult As Integer

        ' True is the default result. Every failure path below sets False before leaving; a
        ' designer failure sets False and the function then ends normally.
        LuLDrucken2 = True

        ' The bucket table is rebuilt on each call. Row 1 takes grid rows whose column 4 is empty,
        ' rows 2 and 3 those whose column 4 equals "600" or "610", and row 4 all others. The
        ' totals start at 0, and Suche_Gridzeile resets and refills them for every entry.
        Ebene3(0, 0) = 4

        Ebene3(1, 1) = ""
        Ebene3(1, 2) = 0
        Ebene3(1, 3) = "_Ebene3_Leer"

        Ebene3(2, 1) = "600"
        Ebene3(2, 2) = 0
        Ebene3(2, 3) = "_Ebene3_600"

        Ebene3(3, 1) = "610"
        Ebene3(3, 2) = 0
        Ebene3(3, 3) = "_Ebene3_610"

        Ebene3(4, 1) = "-"
        Ebene3(4, 2) = 0
        Ebene3(4, 3) = "_Ebene3_Sonstige"

        Dim bLuLDrucken As Boolean
        ' Zur schnelleren Tests ausklammerbar:
        bLuLDrucken = True

        ' ListLabel is left out entirely only when bLuLaufrufen is False during a timer run or a
        ' year-sum run. The table and grid work below still runs in that case, so
        ' AKTUELLEGRIDBESUCHERSUMME and BS_JAHRDETAILSSUMMEN are updated though nothing is
        ' printed.
        If G_bAUTOMATISCHERTIMERDURCHLAUF Or bJahressummen_ausgewaehlt Then
            If bLuLaufrufen = False Then
                bLuLDrucken = False
            End If
        End If

        ' Timerverabredungen:
        bMitDruckdialog = True
        ' Timer runs and printer test runs never open the designer or the options dialog.
        If G_bAUTOMATISCHERTIMERDURCHLAUF Or G_TIMER_PDF_LAUF_ALS_TEST_AUF_PRINTER = True Then
            bStartDesigner = False
            bMitDruckdialog = False
        End If
        If G_TIMER_PDF_LAUF_ALS_TEST_AUF_PRINTER = True Then
            ' A printer test run clears the program-wide timer flag, so it falls through to the
            ' Normal-mode start below instead of the PDF export. The flag stays cleared after this
            ' call returns.
            G_bAUTOMATISCHERTIMERDURCHLAUF = False
        End If

        ' Reset on each call, so after return it holds only the values counted in this run.
        AKTUELLEGRIDBESUCHERSUMME = 0

        If BS_JAHRDETAILSSUMMEN(0) = "x" Then
            ' In diesem Fall wird der Update abgeklemmt!

        ElseIf BS_JAHRDETAILSSUMMEN(0) = "ok" Then
            ' In diesem Fall ist alles ok, da vorher eine detaillierte Jahressumme ermittelt worden ist
        End If

        ' In diesem Fall ist die Jahressumme noch nicht ermittelt worden:
        If BS_VORJAHRSUMMEN(0) = "x" Or BS_JAHRSUMMEN(0) = "x" Then

        End If

        text(1, 1) = "Mo"
        text(2, 1) = "Di"
        text(3, 1) = "Mi"
        text(4, 1) = "Do"
        text(5, 1) = "Fr"
        text(6, 1) = "Sa"
        text(7, 1) = "So"

        text(1, 2) = "2"
        text(2, 2) = "3"
        text(3, 2) = "4"
        text(4, 2) = "5"
        text(5, 2) = "6"
        text(6, 2) = "7"
        text(7, 2) = "1"

        ' Welches Layout wieviele Monate
        If iLayoutID = 1 Or iLayoutID = 2 Then
            iAnzahlDurchläufe = 1
        Else
            iAnzahlDurchläufe = 2
        End If

        iAnzDzuWertendeSpalten = 6

        ' Test Layout ein oder zweimonatig
        If iAnzahlDurchläufe = 1 Then
            iAnzahlDesGridspalten = 31
        Else
            iAnzahlDesGridspalten = 7
        End If
        iAuszudruckendeSpaltenAnz = Anzeigegrid.Columns.Count - (iAnzDzuWertendeSpalten + iGruppenSpaltenAnz)

        ' Anzahl der endgültigen Spalten in der Gruppe
        iAnzahlSpaltenbezeichner = Anzeigegrid.Columns.count - iGruppenSpaltenAnz - iAnzDzuWertendeSpalten

        strLayoutname = strVorlagenVerzeichnis & strLayoutNamekurz
        ' A missing layout ends the function with False before any ListLabel call, even when
        ' bLuLDrucken is False.
        If Len(Dir$(strLayoutname)) <= 0 Then
            MsgBox("Layoutdatei '" & strLayoutname & "' nicht vorhanden", MsgBoxStyle.Exclamation)
            LuLDrucken2 = False
            Exit Function
        End If

        ' --------------------------------------------------------
        ' LL-Variablen erzeugen
        ' --------------------------------------------------------
        Try
            ' Variable statische Felder = hier Name und Wert in unterschiedlichen Feldern
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableStart()
            ' Every ListLabel call carries the bLuLDrucken guard, so the same path also works as a
            ' pure computation when printing is switched off.
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Auswertung", strAuswertName, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Zeitraum_von", strDatVon, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Auswertungsdatum", Now, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Zeitraum_bis", strDatBis, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Selektion", strAuswahl, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Filiale_von", strFilvon, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Filiale_bis", strFilbis, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Kasse_von", strKassvon, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Kasse_bis", strKassbis, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Bedingung_a", strBeda, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Bedingung_b", strBedb, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Bedingung_c", strBedc, LlFieldType.Text)

            ' Vorjahressummen
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Vorjahressummen_vorhanden", BS_VORJAHRSUMMEN(0), LlFieldType.Text)
            ' The year sums use indices 1 to 12 of BS_VORJAHRSUMMEN and BS_JAHRSUMMEN, whose index
            ' 0 holds their status. In this registration round the twelve variables of each get
            ' 121 to 132 and 141 to 152.
            For i = 1 To 12
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Vorjahressumme_" & Format(i, "00"), CStr(120 + i), LlFieldType.Text)
            Next

            ' Jahressummen
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Jahressummen_vorhanden", BS_JAHRSUMMEN(0), LlFieldType.Text)
            For i = 1 To 12
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Jahressumme_" & Format(i, "00"), CStr(140 + i), LlFieldType.Text)
            Next

            ' Detailsummen aus dem Monat des Vorjahres vorhanden?
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("DetailSummen_aus_MonatdesVorjahres_vorhanden", BS_JAHRDETAILSSUMMEN(0), LlFieldType.Text)

            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldStart()

            ' Gruppenfelder bestücken
            For j = 1 To (iGruppenSpaltenAnz)
                If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Gruppe" & Format(j, "00"), "GWert" & Format(j, "00"), LlFieldType.Text)
            Next

            ' Auswertungsfelder bestücken
            For j = 1 To iAnzDzuWertendeSpalten
                If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Format(j, "00"), CStr(100 + j), LlFieldType.Numeric)
            Next

            ' The four bucket fields are named from Ebene3 column 3, such as
            ' "Auswertung_Ebene3_600". They follow the six evaluation fields as 107 to 110 in this
            ' round.
            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Ebene3(1, 3), CStr(100 + iAnzDzuWertendeSpalten + 1), LlFieldType.Numeric)
            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Ebene3(2, 3), CStr(100 + iAnzDzuWertendeSpalten + 2), LlFieldType.Numeric)
            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Ebene3(3, 3), CStr(100 + iAnzDzuWertendeSpalten + 3), LlFieldType.Numeric)
            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Ebene3(4, 3), CStr(100 + iAnzDzuWertendeSpalten + 4), LlFieldType.Numeric)


            For j = 1 To iAnzahlDesGridspalten
                If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Tag" & Format(j, "00"), CStr(200 + j), LlFieldType.Numeric)
            Next

            For j = 1 To iAnzahlDesGridspalten
                If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Wochentag" & Format(j, "00"), "WTagWert" & Format(j, "00"), LlFieldType.Text)
            Next

            If iAnzahlDurchläufe = 1 Then
                For j = 1 To iAnzahlDesGridspalten
                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Datum" & Format(j, "00"), "DatWert" & Format(j, "00"), LlFieldType.Text)
                Next
            End If

            ' Info welcher Monat in der Vorjahresdarstellung verschoben wurde
            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("MonatsDetailSummeVorjahr", "301", LlFieldType.Text)

            ' Info ob Jahresstatistik angezeigt werden soll:
            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Optionen", "-", LlFieldType.Text)

        Catch ex As Exception
            MsgBox(ex.Message)
            LuLDrucken2 = False
            Exit Function
        End Try

        ' --------------------------------------------------------
        ' LL-Layout definieren und Drucken
        ' --------------------------------------------------------
        If bStartDesigner Then

            ' Auswahl der Layoutdatei mittels Designer:
            Try
                ' Designer mode prints nothing and reads no table; the designer opens the layout
                ' with the fields registered above.
                If bLuLDrucken = True Then lstLst.Core.LlDefineLayout(objAufrufForm.Handle, "Designer", LlProject.List, strLayoutname)
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2 = False
            End Try

        Else

            Try
                ' Three starts are possible: export with the options dialog for interactive runs,
                ' a silent PDF export for timer runs, or a Normal-mode job when neither applies.
                If bMitDruckdialog = True Then

                    If bLuLDrucken = True Then lstLst.Core.LlPrintWithBoxStart(LlProject.List,
                                           strLayoutname,
                                           LlPrintMode.Export,
                                           LlBoxType.NormalWait,
                                           objAufrufForm.Handle,
                                           "Einen Moment bitte ...")

                    If bLuLDrucken = True Then lstLst.Core.LlPrintOptionsDialog(objAufrufForm.Handle, "")

                ElseIf G_bAUTOMATISCHERTIMERDURCHLAUF = True And bLuLDrucken = True Then
                    ' PDF Datei erzeugen (eine Neue)

                    ' Löschen einer etwaigen alten Zieldatei:
                    Try
                        ' An older file of the same name is deleted first, so that the existence
                        ' check after the job reflects this run. A failing delete only shows a
                        ' message, and the export still proceeds.
                        If Len(Dir$(strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT)) > 0 Then
                            Kill(strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT)
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    ' Variablen für Export einstellen
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.Target", "PDF")
                    ' The PDF export writes quietly into strSuperZamPDFExportPfad_KOMPLETT under
                    ' strSuperZamPDFExportDateiName_KOMPLETT without showing the result. These
                    ' parameters are set before LlPrintStart opens the job.
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.File", strSuperZamPDFExportDateiName_KOMPLETT)
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.Path", strSuperZamPDFExportPfad_KOMPLETT)
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.CompressStreamMethod", "0")
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.Quiet", "1")
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.ShowResult", "0")

                    ' LlPrintStart opens the job without a progress box; the progress updates
                    ' below are likewise skipped in timer runs.
                    If bLuLDrucken = True Then lstLst.Core.LlPrintStart(LlProject.List, strLayoutname, LlPrintMode.Export)

                    ' Exportziel auf PDF setzen
                    If bLuLDrucken = True Then lstLst.Core.LlPrintSetOptionString(LlPrintOptionString.Export, "PDF")

                ElseIf bLuLDrucken = True Then

                    ' Normal mode with a wait box is used when neither the dialog nor a timer
                    ' export applies, as in printer test runs.
                    lstLst.Core.LlPrintWithBoxStart(LlProject.List,
                                           strLayoutname,
                                           LlPrintMode.Normal,
                                           LlBoxType.NormalWait,
                                           objAufrufForm.Handle,
                                           "Einen Moment bitte ...")

                End If

            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2 = False
                Exit Function
            End Try

            If bLuLDrucken = True Then
                ' Without ListLabel there is no destination to read, so no preview is shown.
                bvorhogekommazahl = lstLst.Core.LlPrintGetOption(LlPrintOption.PrintDlgDest) = 2
            Else
                bvorhogekommazahl = False
            End If

            ' Variable statische Felder im Printjob anhängen
            Try
                ' Second round, inside the job: the header variables are defined again, and the
                ' year sums below now carry the BS array values instead of fixed numbers.
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableStart()
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Auswertung", strAuswertName, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Zeitraum_von", strDatVon, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Auswertungsdatum", Now, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Zeitraum_bis", strDatBis, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Selektion", strAuswahl, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Filiale_von", strFilvon, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Filiale_bis", strFilbis, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Kasse_von", strKassvon, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Kasse_bis", strKassbis, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Bedingung_a", strBeda, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Bedingung_b", strBedb, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Bedingung_c", strBedc, LlFieldType.Text)

                ' Vorjahressummen
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Vorjahressummen_vorhanden", BS_VORJAHRSUMMEN(0), LlFieldType.Text)

            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2 = False
                Exit Function
            End Try

            Try
                For i = 1 To 12
                    ' Indices 1 to 12 of BS_VORJAHRSUMMEN feed Vorjahressumme_01 to _12; index 0
                    ' was already passed as Vorjahressummen_vorhanden.
                    If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Vorjahressumme_" & Format(i, "00"), BS_VORJAHRSUMMEN(i), LlFieldType.Text)
                Next

                ' Jahressummen
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Jahressummen_vorhanden", BS_JAHRSUMMEN(0), LlFieldType.Text)
                For i = 1 To 12
                    If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Jahressumme_" & Format(i, "00"), BS_JAHRSUMMEN(i), LlFieldType.Text)
                Next

                ' Detailsummen aus dem Monat des Vorjahres vorhanden?
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("DetailSummen_aus_MonatdesVorjahres_vorhanden", BS_JAHRDETAILSSUMMEN(0), LlFieldType.Text)
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2 = False
                Exit Function
            End Try


            ' Variable statische Felder im Printjob anhängen
            Try
                If bLuLDrucken = True Then
                    ' LlPrint is repeated while it returns -998 before the first record is sent.
                    Do While lstLst.Core.LlPrint() = -998

                    Loop
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2 = False
                Exit Function
            End Try

            ' Existiert die Umsetzungstabelle?

            Dim bUmstetzungstabelleOkay As Boolean
            Dim lstStream As FileStream
            Dim sReader As StreamReader
            Dim strZeile As String
            Dim strDateiName As String
            Dim intPosit As Long
            Dim strABuchst As String
            Dim strBSUTgridVar As String

            Dim astrWarengruppe(,) As String

            ' True here means the table is not used. It is set when opening the file throws and
            ' for layout 2; in both cases the grid rows themselves become the entry list.
            bUmstetzungstabelleOkay = False

            ReDim astrWarengruppe(4, 1)

            ' Layout 2 reads the "B" table and every other layout the "A" table. Example: layout 1
            ' with variant "1" reads "BS_UmsetzungsTabelle_A1.txt" inside strDataPfad.
            If iLayoutID = 2 Then
                strABuchst = "B"
            Else
                strABuchst = "A"
            End If

            strBSUTgridVar = strBSUTVariante

            strDateiName = strDataPfad & "BS_UmsetzungsTabelle_" & strABuchst & strBSUTgridVar & ".txt"

            Try
                ' Versuch die Datei zu öffnen:
                lstStream = File.OpenRead(strDateiName)

                ' Encoding.Default decides how the table's bytes become text, so the file's
                ' encoding must match it for accented texts to come through.
                sReader = New StreamReader(lstStream, Encoding.Default)

            Catch ex As Exception

                bUmstetzungstabelleOkay = True

            End Try

            If iLayoutID = 2 Then
                ' For layout 2, an opened file is closed unread and the grid rows are used. The
                ' missing-table message below is not shown for layout 2.
                If Not sReader Is Nothing Then sReader.Close()
                bUmstetzungstabelleOkay = True
            End If


            ' Aktuelle Zeilenanzahl aufmessen:
            If bUmstetzungstabelleOkay Then

                ' The missing-table message appears only in interactive runs with a layout other
                ' than 2; timer runs continue silently with the grid rows.
                If iLayoutID <> 2 Then
                    If G_bAUTOMATISCHERTIMERDURCHLAUF = False Then
                        MsgBox("Umsetzungstabelle '" & strDateiName & "' fehlt!")

                    End If
                End If
                ' Grid fallback: every grid row becomes one entry with its own keys and texts and
                ' "-" as its fifth field. Example: 12 grid rows give intPosit 11 and entries 0 to
                ' 11.
                intPosit = Anzeigegrid.rowcount - 1

                ReDim astrWarengruppe(4, intPosit)

                For i = 0 To intPosit
                    astrWarengruppe(0, i) = NixNullString(Anzeigegrid(i, 0))
                    astrWarengruppe(1, i) = NixNullString(Anzeigegrid(i, 1))
                    astrWarengruppe(2, i) = NixNullString(Anzeigegrid(i, 2))
                    astrWarengruppe(3, i) = NixNullString(Anzeigegrid(i, 3))
                    astrWarengruppe(4, i) = "-"
                Next

            Else
                ' intPosit counts the entries read. A file with only blank lines leaves it at -1,
                ' so the record loop below does not run and only the header is printed.
                intPosit = -1
                ' Ansonsten die Datei ablesen:
                strZeile = sReader.ReadLine

                While (Not strZeile Is Nothing)

                    ' Gibt es solche Zeilen überhaupt innerhalb der Datei?
                    If Len(strZeile) > 0 Then

                        intPosit = intPosit + 1

                        ' ReDim Preserve can change only the last dimension, which is why the five
                        ' fields form the first index and the entry number the second.
                        ReDim Preserve astrWarengruppe(4, intPosit)

                        ' Fields 1 and 3 are the keys passed to Suche_Gridzeile, fields 2 and 4
                        ' the texts that replace grid columns 1 and 3, and field 5 the value
                        ' printed as Optionen and tested against "KEINESUMME".
                        astrWarengruppe(0, intPosit) = NixNullString(HoleEintrag(strZeile, 1, ";"))
                        astrWarengruppe(1, intPosit) = NixNullString(HoleEintrag(strZeile, 2, ";"))
                        astrWarengruppe(2, intPosit) = NixNullString(HoleEintrag(strZeile, 3, ";"))
                        astrWarengruppe(3, intPosit) = NixNullString(HoleEintrag(strZeile, 4, ";"))
                        astrWarengruppe(4, intPosit) = NixNullString(HoleEintrag(strZeile, 5, ";"))

                    End If


                    ' Einlesen der nächsten Zeile ...
                    strZeile = sReader.ReadLine
                End While

                ' und dann den Reader beenden:
                sReader.Close()
                sReader = Nothing
                lstStream = Nothing

            End If

            ' Reservierung des Feldes:
            iAnzahlSpaltenInGrid = Anzeigegrid.Columns.Count
            ' Sized to Columns.Count, giving indices 0 to Count: one per grid column plus the last
            ' slot for the entry's fifth field. This must happen before the loop, because
            ' Suche_Gridzeile writes strSummenZeilen without resizing it.
            ReDim strAktuelleGridZeile(iAnzahlSpaltenInGrid)
            ReDim strSummenZeilen(iAnzahlSpaltenInGrid)
            ReDim strVJAktuelleGridZeile(iAnzahlSpaltenInGrid)

            bIstZeilensummen = False

            ' Variable Felder im Printjob anhängen

            ' ----------------------------------------------------------------------------------------------------------------------------------------------------
            For i = 0 To intPosit   ' = intPosit für ArtikelNr-Aufschlüsselung
                ' ----------------------------------------------------------------------------------------------------------------------------------------------------

                gridZeilensumme = 0


                Try

                    ' Progress uses the 0-based entry number. Example: entry 0 of 4 gives Int(25 +
                    ' 0.5) = 25, and the last entry gives 100; timer runs skip the update.
                    If bLuLaufrufen = True And bLuLDrucken = True And G_bAUTOMATISCHERTIMERDURCHLAUF = False Then
                        intPrintResult = Int(((i + 1) / (intPosit + 1)) * 100 + 0.5)
                        lstLst.Core.LlPrintSetBoxText("Drucken ...", intPrintResult)
                    End If

                    If bLuLaufrufen = True And bLuLDrucken = True Then lstLst.Core.LlDefineFieldStart()

                    ' Finds the first grid row with the entry's two keys. As a side effect it
                    ' fills strSummenZeilen and the Ebene3 totals from all such rows, and the code
                    ' below relies on both.
                    iZeilenNr = Suche_Gridzeile(astrWarengruppe(0, i), astrWarengruppe(2, i), Anzeigegrid, iAnzahlSpaltenInGrid, iGruppenSpaltenAnz, iAnzDzuWertendeSpalten)

                    If iZeilenNr >= 0 Then

                        ' Summierte Gridzeile
                        Anzeigegrid.row = iZeilenNr

                        ' Überall die aktuelle Spaltenanzahl - 1 durchlaufen, siehe Umwandlungstabelle:

                        For j = 0 To Anzeigegrid.Columns.Count - 1
                            ' Description of Column Array:

                            ' 0 = Hk
                            ' 1 = Bez
                            ' 2 = uk
                            ' 3 = BEZ
                            ' 4 = Ebene

                            If j >= iGruppenSpaltenAnz Then
                                ' From the first evaluation column on, the merged totals replace
                                ' the grid row's own values; group columns come from the first
                                ' matching row.
                                strAktuelleGridZeile(j) = NixNullString(strSummenZeilen(j))
                            Else
                                strAktuelleGridZeile(j) = NixNullString(Anzeigegrid(iZeilenNr, j))
                            End If

                        Next

                        ' Texte eintragen:
                        strAktuelleGridZeile(1) = astrWarengruppe(1, i)
                        ' Columns 1 and 3 take the entry's texts, so the printed labels follow the
                        ' table even when the grid row carries other texts.
                        strAktuelleGridZeile(3) = astrWarengruppe(3, i)
                        ' Ebene eintragen
                        strAktuelleGridZeile(iAnzahlSpaltenInGrid) = astrWarengruppe(4, i)

                    Else

                        ' Anlegen von leeren Abteilungen
                        ' 1 = Text, 0 = ukatnr
                        strAktuelleGridZeile(0) = astrWarengruppe(0, i)
                        ' No grid row has these keys, but the entry is still printed, with the
                        ' table's keys and texts and "0" in every value column. Its bucket fields
                        ' print 0 because the search reset them.
                        strAktuelleGridZeile(1) = astrWarengruppe(1, i)
                        strAktuelleGridZeile(2) = astrWarengruppe(2, i)
                        strAktuelleGridZeile(3) = astrWarengruppe(3, i)

                        ' Ansonsten leere Wert hinter dem Artikel einfügen:
                        For j = iGruppenSpaltenAnz To Anzeigegrid.Columns.Count - 1
                            strAktuelleGridZeile(j) = "0"
                        Next

                        ' Ebene eintragen
                        strAktuelleGridZeile(iAnzahlSpaltenInGrid) = astrWarengruppe(4, i)

                    End If

                    ' Spalten in der LuL-Datei neu aufbereiten

                    For j = 0 To iGruppenSpaltenAnz - 1
                        ' The group fields print the assembled row's first columns; the field
                        ' numbering starts at 01 while j starts at 0.
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Gruppe" & Format(j + 1, "00"), NixNullString(strAktuelleGridZeile(j)), LlFieldType.Text)
                    Next

                    For j = 0 To iAnzDzuWertendeSpalten - 1
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Format(j + 1, "00"), NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + j)), LlFieldType.Numeric)
                    Next

                    ' The bucket totals come from the search for this entry alone; they are not
                    ' carried across entries.
                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Ebene3(1, 3), NixNullZahl(Ebene3(1, 2)), LlFieldType.Numeric)
                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Ebene3(2, 3), NixNullZahl(Ebene3(2, 2)), LlFieldType.Numeric)
                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Ebene3(3, 3), NixNullZahl(Ebene3(3, 2)), LlFieldType.Numeric)
                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Ebene3(4, 3), NixNullZahl(Ebene3(4, 2)), LlFieldType.Numeric)

                    ' Test ob Zeile 1 erreicht wurde; dann die Werte sichern!
                    If iLayoutID <> 2 And strAktuelleGridZeile(0) = "0100" And
                     strAktuelleGridZeile(2) = "10240" Then

                        ' Outside layout 2, the entry with this key pair has its whole assembled
                        ' row, including the fifth-field slot, saved in strVJAktuelleGridZeile.
                        bIstZeilensummen = True

                        For lSpalte = 0 To iAnzahlSpaltenInGrid
                            strVJAktuelleGridZeile(lSpalte) = strAktuelleGridZeile(lSpalte)
                        Next
                    End If


                    ' If Summenzeile detected then rewrite values
                    If bIstZeilensummen = True And strAktuelleGridZeile(0) = "0200" And
                     strAktuelleGridZeile(2) = "10260" Then

                        ' A later entry with the second key pair gets columns 4 to Count - 1
                        ' replaced by the saved values; its columns 0 to 3 and fifth-field slot
                        ' stay its own. The flag is not reset, so every such later entry gets the
                        ' same values. This runs before the day loop, so its Tag fields and sums
                        ' use the copied values.
                        For lSpalte = 4 To iAnzahlSpaltenInGrid - 1
                            strAktuelleGridZeile(lSpalte) = strVJAktuelleGridZeile(lSpalte)
                        Next

                        For j = 0 To iAnzDzuWertendeSpalten - 1
                            ' The evaluation fields are defined again because they were already
                            ' set above from the values before the copy.
                            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Auswertung" & Format(j + 1, "00"), NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + j)), LlFieldType.Numeric)
                        Next

                    End If


                    ' Die Tage durchlaufen und ...
                    ' Kalendertage; je Abteilung Summen ermitteln
                    For k = 1 To iAnzahlDesGridspalten       ' Der Reihe nach die Monatstage

                        ' j counts from 0 here, so the matched column is group + 6 + j. Unlike the
                        ' older routine, the grid row pointer is not moved while captions are
                        ' read.
                        bKalendertagevorkommen = False

                        ' Monatsbestandteil feststellen:
                        For j = 0 To iAnzahlSpaltenbezeichner - 1

                            FeldName = NixNullString(Anzeigegrid.columns(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j).caption)

                            If iAnzahlDurchläufe = 1 Then

                                If IsNumeric(Left(FeldName, 2)) Then

                                    If Int(Left(FeldName, 2)) = k Then

                                        bKalendertagevorkommen = True
                                        Exit For

                                    End If
                                End If

                            Else

                                If IsNumeric(Left(FeldName, 1)) Then

                                    If Left(FeldName, 1) = text(k, 2) Then

                                        bKalendertagevorkommen = True
                                        Exit For

                                    End If

                                End If

                            End If

                        Next

                        ' Tag der Woche
                        If IsDate(strDatVon) Then

                            ' When strDatVon is not a date, no Datum, Wochentag or Tag field is
                            ' defined for any slot and nothing is summed for the entry, so
                            ' gridZeilensumme stays 0.
                            If iAnzahlDurchläufe = 1 Then

                                ' Überprüfen ob der Monat in dem Tätigen Zeitraum vorhanden ist:
                                dPosit = DateAdd(DateInterval.Day, (k - 1), CType(strDatVon, Date))
                                If Month(CType(strDatVon, Date)) = Month(dPosit) Then

                                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Datum" & Format(k, "00"), dPosit, LlFieldType.Text)
                                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Wochentag" & Format(k, "00"), Format(dPosit, "ddd"), LlFieldType.Text)

                                    ' Beginn des Tagessummendruckes
                                    If bKalendertagevorkommen = True Then

                                        ' The value comes from the assembled row at the matched
                                        ' column, so merged totals or copied values are printed,
                                        ' not the raw grid cell.
                                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)), LlFieldType.Numeric)

                                        ' Summen aufsummieren
                                        If UCase(strAktuelleGridZeile(iAnzahlSpaltenInGrid)) <> "KEINESUMME" Then

                                            ' Day values count toward the entry's total unless its
                                            ' fifth field is "KEINESUMME" in any letter case. With
                                            ' debug entry 4 set to "MSG0S", each skipped value is
                                            ' shown in a message.
                                            gridZeilensumme = gridZeilensumme + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))

                                            ' For layout 2, every counted value also goes into
                                            ' AKTUELLEGRIDBESUCHERSUMME; otherwise only values of
                                            ' entries whose column 0 converts to a number below
                                            ' 600. Example: "0100" gives 100 and is added, while
                                            ' "0610" gives 610 and is not, with a message when
                                            ' debug entry 5 is "HKAT600".
                                            If iLayoutID = 2 Or CLng(NixNullZahl(strAktuelleGridZeile(0))) < 600 Then
                                                AKTUELLEGRIDBESUCHERSUMME = AKTUELLEGRIDBESUCHERSUMME + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                            ElseIf UCase(HoleEintrag(strDebugEinstellungen, 5, ";")) = "HKAT600" Then
                                                MsgBox("HKAT >= 600 j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                            End If

                                        ElseIf UCase(HoleEintrag(strDebugEinstellungen, 4, ";")) = "MSG0S" Then
                                            MsgBox("KEINESUMME j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                        End If
                                    Else

                                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), 0, LlFieldType.Numeric)

                                    End If
                                Else
                                    ' Days beyond the start month print "--" for date and weekday.
                                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Datum" & Format(k, "00"), "--", LlFieldType.Text)
                                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Wochentag" & Format(k, "00"), "--", LlFieldType.Text)

                                    ' Beginn des Tagessummendruckes
                                    If bKalendertagevorkommen = True Then

                                        ' A matched value beyond the start month is still printed
                                        ' and still summed, so the entry's total covers every
                                        ' matched caption.
                                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)), LlFieldType.Numeric)

                                        ' Summen aufsummieren
                                        If UCase(strAktuelleGridZeile(iAnzahlSpaltenInGrid)) <> "KEINESUMME" Then
                                            gridZeilensumme = gridZeilensumme + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                            If iLayoutID = 2 Or CLng(NixNullZahl(strAktuelleGridZeile(0))) < 600 Then
                                                AKTUELLEGRIDBESUCHERSUMME = AKTUELLEGRIDBESUCHERSUMME + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                            ElseIf UCase(HoleEintrag(strDebugEinstellungen, 5, ";")) = "HKAT600" Then
                                                MsgBox("HKAT >= 600 j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                            End If
                                        ElseIf UCase(HoleEintrag(strDebugEinstellungen, 4, ";")) = "MSG0S" Then
                                            MsgBox("KEINESUMME j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                        End If

                                    Else
                                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), 0, LlFieldType.Numeric)
                                    End If
                                End If

                            Else    ' Tage der Woche

                                ' Weekly layouts take the label from text(k, 1); this still needs
                                ' strDatVon to be a date, since the whole day block is skipped
                                ' otherwise.
                                If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Wochentag" & Format(k, "00"), text(k, 1), LlFieldType.Text)

                                ' Beginn des Tagessummendruckes
                                If bKalendertagevorkommen = True Then
                                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)), LlFieldType.Numeric)

                                    ' Summen aufsummieren
                                    If UCase(strAktuelleGridZeile(iAnzahlSpaltenInGrid)) <> "KEINESUMME" Then
                                        gridZeilensumme = gridZeilensumme + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                        If iLayoutID = 2 Or CLng(NixNullZahl(strAktuelleGridZeile(0))) < 600 Then
                                            AKTUELLEGRIDBESUCHERSUMME = AKTUELLEGRIDBESUCHERSUMME + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                        ElseIf UCase(HoleEintrag(strDebugEinstellungen, 5, ";")) = "HKAT600" Then
                                            MsgBox("HKAT >= 600 j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                        End If
                                    ElseIf UCase(HoleEintrag(strDebugEinstellungen, 4, ";")) = "MSG0S" Then
                                        MsgBox("KEINESUMME j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                    End If

                                Else
                                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Tag" & Format(k, "00"), 0, LlFieldType.Numeric)
                                End If
                            End If

                        End If

                    Next

                    ' Optionen carries the entry's fifth field, which is "-" for entries taken
                    ' from the grid.
                    If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("Optionen", astrWarengruppe(4, i), LlFieldType.Text)

                    ' With status "ok", the stored total for this entry is printed, or 401 upward
                    ' when bDummyWerteFuerLulDesign is set. With any other status, "-" is printed.
                    If BS_JAHRDETAILSSUMMEN(0) = "ok" Then
                        If bDummyWerteFuerLulDesign = True Then
                            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("MonatsDetailSummeVorjahr", CStr(400 + i + 1), LlFieldType.Text)
                        Else
                            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("MonatsDetailSummeVorjahr", BS_JAHRDETAILSSUMMEN(i + 1), LlFieldType.Text)
                        End If
                    Else
                        If BS_JAHRDETAILSSUMMEN(0) = "x" Then
                            ' muß aufsummiert werden!
                            ReDim Preserve BS_JAHRDETAILSSUMMEN(i + 1)
                            ' With status "x", the array grows one slot per entry and index i + 1
                            ' receives this entry's day total. Example: three entries with totals
                            ' 10, 0 and 7 leave indices 1 to 3 holding 10, 0 and 7 beside the
                            ' status at index 0.
                            BS_JAHRDETAILSSUMMEN(i + 1) = gridZeilensumme
                        End If
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt("MonatsDetailSummeVorjahr", "-", LlFieldType.Text)
                    End If

                    ' PrintFields freigeben
                    If bLuLDrucken = True Then
                        ' While LlPrintFields returns -998, LlPrint is called and the same record
                        ' is sent again.
                        Do While lstLst.Core.LlPrintFields() = -998
                            lstLst.Core.LlPrint()
                        Loop
                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)
                    LuLDrucken2 = False
                    Exit Function
                End Try

            Next

            ' Felder drucken
            Try
                If bLuLDrucken = True Then
                    ' LlPrintFieldsEnd is repeated while it returns -998 before the job is closed.
                    Do While lstLst.Core.LlPrintFieldsEnd() = -998
                    Loop
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2 = False
                Exit Function
            End Try

            ' Printend
            Try
                If bLuLDrucken = True Then lstLst.Core.LlPrintEnd(0)
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2 = False
                Exit Function
            End Try

            ' Preview anzeigen
            If bvorhogekommazahl Then
                Try
                    ' The preview is displayed for the layout, and LlPreviewDeleteFiles runs once
                    ' that call returns.
                    If bLuLDrucken = True Then lstLst.Core.LlPreviewDisplay(strLayoutname, "", objAufrufForm.Handle)
                    If bLuLDrucken = True Then lstLst.Core.LlPreviewDeleteFiles(strLayoutname, "")
                Catch ex As Exception
                    MsgBox(ex.Message)
                    LuLDrucken2 = False
                    Exit Function
                End Try
            End If

            Try
                If bLuLDrucken = True Then
                    ' The ListLabel and the Form1 created at the start are disposed only when
                    ' ListLabel was used; otherwise neither is disposed here.
                    lstLst.Dispose()
                    lstLst = Nothing
                    frmktest.Close()
                    frmktest.Dispose()
                    frmktest = Nothing
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2 = False
                Exit Function
            End Try

            ' Prüfen ob PDF Datei erzeugt wurde:
            If G_bAUTOMATISCHERTIMERDURCHLAUF = True And bLuLDrucken = True Then
                ' After a timer export, a message is shown when Ischnull holds for the combined
                ' path or for what Dir$ returns for it. The function result stays True in both
                ' cases.
                If Ischnull(strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT) Then
                    MsgBox("Kein gültiger Dateiname ausgewählt! (" & Err.Number & "-" & Err.Description & ")")
                ElseIf Ischnull(Dir$(strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT)) Then
                    MsgBox("Die Datei " & strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT & " konnte von LuL nicht erstellt werden! (" & Err.Number & "-" & Err.Description & ")")
                End If
            End If

        End If

    End Function
    ''' <summary>
    ''' Runs the entry building, merging and day summing of LuLDrucken2 without any ListLabel call.
    ''' It resets and fills AKTUELLEGRIDBESUCHERSUMME and, when BS_JAHRDETAILSSUMMEN(0) is "x",
    ''' stores each entry's day total at index i + 1. The layout file must still exist; a missing
    ''' file or a throwing step returns False.
    ''' </summary>
    Public Function LuLDrucken2_ohneLuLAufruf(ByVal objAufrufForm As Object, ByVal uoDataset As Object, Anzeigegrid As Object, ByVal Tabelle As String, ByVal strLayoutNamekurz As String, ByVal bStartDesigner As Boolean,
        ByVal iGruppenSpaltenAnz As Integer,
                    ByVal strAuswertName As String,
                    ByVal strDatVon As String,
        ByVal strDatBis As String,
                    ByVal strAuswahl As String,
                    ByVal strFilvon As String,
        ByVal strFilbis As String,
                    ByVal strKassvon As String,
        ByVal strKassbis As String,
                    ByVal strBeda As String,
                    ByVal strBedb As String,
        ByVal strBedc As String,
        ByVal iLayoutID As Integer,
        ByVal strBSUTVariante As String) As Boolean
        ' -----------------------------------------------------------------------------
        ' Ermittelt die Summen der Auswertung ZAD, ZEK und ZT ohne Druck
        ' -----------------------------------------------------------------------------
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim iAnzahlDurchläufe As Integer
        Dim iAnzahlDesGridspalten As Integer
        Dim strLayoutname As String
        Dim bIstZeilensummen As Boolean
        Dim bvorhogekommazahl As Boolean
        Dim bMitDruckdialog As Boolean
        Dim FeldName As String
        Dim iAuszudruckendeSpaltenAnz As Integer
        Dim dPosit As Date
        Dim text(7, 2) As String

        '    Auswertung des grids und stellvertretende Analyse der Tage
        Dim iAnzDzuWertendeSpalten As Integer
        Dim iAnzahlSpaltenInGrid As Integer
        Dim iAnzahlSpaltenbezeichner As Integer
        Dim bKalendertagevorkommen As Boolean

        ' Zur abteilungsweisen Auswertung
        Dim strVJAktuelleGridZeile() As String
        Dim lSpalte As Long
        Dim iZeilenNr As Integer

        ' Zur genauen ArtikelNr-Auswertung
        Dim gridZeilensumme As Double

        LuLDrucken2_ohneLuLAufruf = True

        Ebene3(0, 0) = 4

        Ebene3(1, 1) = ""
        Ebene3(1, 2) = 0
        Ebene3(1, 3) = "_Ebene3_Leer"

        Ebene3(2, 1) = "600"
        Ebene3(2, 2) = 0
        Ebene3(2, 3) = "_Ebene3_600"

        Ebene3(3, 1) = "610"
        Ebene3(3, 2) = 0
        Ebene3(3, 3) = "_Ebene3_610"

        Ebene3(4, 1) = "-"
        Ebene3(4, 2) = 0
        Ebene3(4, 3) = "_Ebene3_Sonstige"

        Dim bLuLDrucken As Boolean
        bLuLDrucken = True

        If G_bAUTOMATISCHERTIMERDURCHLAUF Then
            If bLuLaufrufen = False Then
                bLuLDrucken = False
            End If
        End If

        ' Timerverabredungen:
        bMitDruckdialog = True
        ' Same flag handling as LuLDrucken2. A printer test run clears the program-wide timer
        ' flag, which also allows the missing-table message later in this call.
        If G_bAUTOMATISCHERTIMERDURCHLAUF Or G_TIMER_PDF_LAUF_ALS_TEST_AUF_PRINTER = True Then
            bStartDesigner = False
            bMitDruckdialog = False
        End If
        If G_TIMER_PDF_LAUF_ALS_TEST_AUF_PRINTER = True Then
            G_bAUTOMATISCHERTIMERDURCHLAUF = False
        End If

        ' Reset on each call, so the caller afterwards reads only this pass's counted values.
        AKTUELLEGRIDBESUCHERSUMME = 0

        If BS_JAHRDETAILSSUMMEN(0) = "x" Then
            ' In diesem Fall wird der Update abgeklemmt!

        ElseIf BS_JAHRDETAILSSUMMEN(0) = "ok" Then
            ' In diesem Fall ist alles ok, da vorher eine detaillierte Jahressumme ermittelt worden ist
        End If

        ' In diesem Fall ist die Jahressumme noch nicht ermittelt worden:
        If BS_VORJAHRSUMMEN(0) = "x" Or BS_JAHRSUMMEN(0) = "x" Then

        End If

        text(1, 1) = "Mo"
        text(2, 1) = "Di"
        text(3, 1) = "Mi"
        text(4, 1) = "Do"
        text(5, 1) = "Fr"
        text(6, 1) = "Sa"
        text(7, 1) = "So"

        text(1, 2) = "2"
        text(2, 2) = "3"
        text(3, 2) = "4"
        text(4, 2) = "5"
        text(5, 2) = "6"
        text(6, 2) = "7"
        text(7, 2) = "1"

        ' Welches Layout wieviele Monate
        If iLayoutID = 1 Or iLayoutID = 2 Then
            iAnzahlDurchläufe = 1
        Else
            iAnzahlDurchläufe = 2
        End If

        iAnzDzuWertendeSpalten = 6

        ' Test Layout ein oder zweimonatig
        If iAnzahlDurchläufe = 1 Then
            iAnzahlDesGridspalten = 31
        Else
            iAnzahlDesGridspalten = 7
        End If
        iAuszudruckendeSpaltenAnz = Anzeigegrid.Columns.Count - (iAnzDzuWertendeSpalten + iGruppenSpaltenAnz)

        ' Anzahl der endgültigen Spalten in der Gruppe
        iAnzahlSpaltenbezeichner = Anzeigegrid.Columns.count - iGruppenSpaltenAnz - iAnzDzuWertendeSpalten

        strLayoutname = strVorlagenVerzeichnis & strLayoutNamekurz
        ' The layout is checked though nothing prints; a missing layout returns False before any
        ' summing takes place.
        If Len(Dir$(strLayoutname)) <= 0 Then
            MsgBox("Layoutdatei '" & strLayoutname & "' nicht vorhanden", MsgBoxStyle.Exclamation)
            LuLDrucken2_ohneLuLAufruf = False
            Exit Function
        End If

        Try

            ' Vorjahressummen

            For i = 1 To 12

            Next

            ' Jahressummen

            For i = 1 To 12

            Next

            For j = 1 To iGruppenSpaltenAnz

            Next

            For j = 1 To iAnzDzuWertendeSpalten

            Next

            For j = 1 To iAnzahlDesGridspalten

            Next

            For j = 1 To iAnzahlDesGridspalten

            Next

            If iAnzahlDurchläufe = 1 Then
                For j = 1 To iAnzahlDesGridspalten

                Next
            End If

        Catch ex As Exception
            MsgBox(ex.Message)
            LuLDrucken2_ohneLuLAufruf = False
            Exit Function
        End Try

        If bStartDesigner Then

        Else

            Try
                If bMitDruckdialog Then
                ElseIf G_bAUTOMATISCHERTIMERDURCHLAUF Then
                End If

            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2_ohneLuLAufruf = False
                Exit Function
            End Try

            If bLuLDrucken = True Then
            Else
                bvorhogekommazahl = False
            End If

            Try
                For i = 1 To 12

                Next

                ' Jahressummen
                For i = 1 To 12

                Next

            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2_ohneLuLAufruf = False
                Exit Function
            End Try

            ' Existiert die Umsetzungstabelle?

            Dim bUmstetzungstabelleOkay As Boolean
            Dim lstStream As FileStream
            Dim sReader As StreamReader
            Dim strZeile As String
            Dim strDateiName As String
            Dim intPosit As Long
            Dim strABuchst As String
            Dim strBSUTgridVar As String

            Dim astrWarengruppe(,) As String

            bUmstetzungstabelleOkay = False

            ReDim astrWarengruppe(4, 1)

            If iLayoutID = 2 Then
                strABuchst = "B"
            Else
                strABuchst = "A"
            End If

            strBSUTgridVar = strBSUTVariante

            ' Same file name rule as LuLDrucken2, so both passes read the same entries for the
            ' same layout and variant.
            strDateiName = strDataPfad & "BS_UmsetzungsTabelle_" & strABuchst & strBSUTgridVar & ".txt"

            Try
                ' Versuch die Datei zu öffnen:
                lstStream = File.OpenRead(strDateiName)

                sReader = New StreamReader(lstStream, Encoding.Default)

            Catch ex As Exception

                ' A file that cannot be opened switches to the grid rows as entries instead of
                ' ending the function.
                bUmstetzungstabelleOkay = True

            End Try

            If iLayoutID = 2 Then
                If Not sReader Is Nothing Then sReader.Close()
                bUmstetzungstabelleOkay = True
            End If


            ' Aktuelle Zeilenanzahl aufmessen:
            If bUmstetzungstabelleOkay Then

                If iLayoutID <> 2 Then
                    If G_bAUTOMATISCHERTIMERDURCHLAUF = False Then
                        MsgBox("Umsetzungstabelle '" & strDateiName & "' fehlt!")

                    End If
                End If
                ' Grid fallback: each grid row becomes an entry with "-" as its fifth field, so
                ' all its day values are counted.
                intPosit = Anzeigegrid.rowcount - 1

                ReDim astrWarengruppe(4, intPosit)

                For i = 0 To intPosit
                    astrWarengruppe(0, i) = NixNullString(Anzeigegrid(i, 0))
                    astrWarengruppe(1, i) = NixNullString(Anzeigegrid(i, 1))
                    astrWarengruppe(2, i) = NixNullString(Anzeigegrid(i, 2))
                    astrWarengruppe(3, i) = NixNullString(Anzeigegrid(i, 3))
                    astrWarengruppe(4, i) = "-"
                Next

            Else
                ' A file with only blank lines leaves intPosit at -1, so no entry is processed and
                ' nothing is added to the sums.
                intPosit = -1
                ' Ansonsten die Datei ablesen:
                strZeile = sReader.ReadLine

                While (Not strZeile Is Nothing)

                    ' Gibt es solche Zeilen überhaupt innerhalb der Datei?
                    If Len(strZeile) > 0 Then

                        intPosit = intPosit + 1

                        ReDim Preserve astrWarengruppe(4, intPosit)

                        astrWarengruppe(0, intPosit) = NixNullString(HoleEintrag(strZeile, 1, ";"))
                        astrWarengruppe(1, intPosit) = NixNullString(HoleEintrag(strZeile, 2, ";"))
                        astrWarengruppe(2, intPosit) = NixNullString(HoleEintrag(strZeile, 3, ";"))
                        astrWarengruppe(3, intPosit) = NixNullString(HoleEintrag(strZeile, 4, ";"))
                        astrWarengruppe(4, intPosit) = NixNullString(HoleEintrag(strZeile, 5, ";"))

                    End If


                    ' Einlesen der nächsten Zeile ...
                    strZeile = sReader.ReadLine
                End While

                ' und dann den Reader beenden:
                sReader.Close()
                sReader = Nothing
                lstStream = Nothing

            End If

            ' Reservierung des Feldes:
            iAnzahlSpaltenInGrid = Anzeigegrid.Columns.Count
            ' Must precede the loop, because Suche_Gridzeile writes strSummenZeilen without
            ' resizing it.
            ReDim strAktuelleGridZeile(iAnzahlSpaltenInGrid)
            ReDim strSummenZeilen(iAnzahlSpaltenInGrid)
            ReDim strVJAktuelleGridZeile(iAnzahlSpaltenInGrid)

            bIstZeilensummen = False

            ' ----------------------------------------------------------------------------------------------------------------------------------------------------
            For i = 0 To intPosit   ' = intPosit für ArtikelNr-Aufschlüsselung
                ' ----------------------------------------------------------------------------------------------------------------------------------------------------

                gridZeilensumme = 0


                Try

                    ' Fills strSummenZeilen and Ebene3 for this entry; the assembled row below
                    ' reads those totals.
                    iZeilenNr = Suche_Gridzeile(astrWarengruppe(0, i), astrWarengruppe(2, i), Anzeigegrid, iAnzahlSpaltenInGrid, iGruppenSpaltenAnz, iAnzDzuWertendeSpalten)

                    If iZeilenNr >= 0 Then

                        ' Summierte Gridzeile
                        Anzeigegrid.row = iZeilenNr

                        ' Überall die aktuelle Spaltenanzahl - 1 durchlaufen, siehe Umwandlungstabelle:

                        For j = 0 To Anzeigegrid.Columns.Count - 1
                            ' Description of Column Array:

                            ' 0 = Hk
                            ' 1 = Bez
                            ' 2 = uk
                            ' 3 = BEZ
                            ' 4 = Ebene

                            If j >= iGruppenSpaltenAnz Then
                                ' Value columns take the merged totals of all grid rows with the
                                ' entry's keys, exactly as in the printing routine.
                                strAktuelleGridZeile(j) = NixNullString(strSummenZeilen(j))
                            Else
                                strAktuelleGridZeile(j) = NixNullString(Anzeigegrid(iZeilenNr, j))
                            End If

                        Next

                        ' Texte eintragen:
                        strAktuelleGridZeile(1) = astrWarengruppe(1, i)
                        strAktuelleGridZeile(3) = astrWarengruppe(3, i)
                        ' Ebene eintragen
                        strAktuelleGridZeile(iAnzahlSpaltenInGrid) = astrWarengruppe(4, i)

                    Else

                        ' Anlegen von leeren Abteilungen
                        ' 1 = Text, 0 = ukatnr
                        strAktuelleGridZeile(0) = astrWarengruppe(0, i)
                        ' Entries without a grid row add nothing to the sums, because every value
                        ' column is "0".
                        strAktuelleGridZeile(1) = astrWarengruppe(1, i)
                        strAktuelleGridZeile(2) = astrWarengruppe(2, i)
                        strAktuelleGridZeile(3) = astrWarengruppe(3, i)

                        ' Ansonsten leere Wert hinter dem Artikel einfügen:
                        For j = iGruppenSpaltenAnz To Anzeigegrid.Columns.Count - 1
                            strAktuelleGridZeile(j) = "0"
                        Next

                        ' Ebene eintragen
                        strAktuelleGridZeile(iAnzahlSpaltenInGrid) = astrWarengruppe(4, i)

                    End If

                    For j = 0 To iGruppenSpaltenAnz - 1

                    Next

                    For j = 0 To iAnzDzuWertendeSpalten - 1

                    Next

                    ' Test ob Zeile 1 erreicht wurde; dann die Werte sichern!
                    If iLayoutID <> 2 And strAktuelleGridZeile(0) = "0100" And
                     strAktuelleGridZeile(2) = "10240" Then

                        ' Saving the row at the first key pair keeps the totals identical to those
                        ' LuLDrucken2 prints.
                        bIstZeilensummen = True

                        For lSpalte = 0 To iAnzahlSpaltenInGrid
                            strVJAktuelleGridZeile(lSpalte) = strAktuelleGridZeile(lSpalte)
                        Next
                    End If


                    ' If Summenzeile detected then rewrite values
                    If bIstZeilensummen = True And strAktuelleGridZeile(0) = "0200" And
                     strAktuelleGridZeile(2) = "10260" Then

                        ' The copied values feed the day loop below, so sums for that entry come
                        ' from the saved row.
                        For lSpalte = 4 To iAnzahlSpaltenInGrid - 1
                            strAktuelleGridZeile(lSpalte) = strVJAktuelleGridZeile(lSpalte)
                        Next

                    End If


                    ' Die Tage durchlaufen und ...
                    ' Kalendertage; je Abteilung Summen ermitteln
                    For k = 1 To iAnzahlDesGridspalten       ' Der Reihe nach die Monatstage

                        ' Caption matching works as in LuLDrucken2: 0-based j, and the matched
                        ' column is group + 6 + j.
                        bKalendertagevorkommen = False

                        ' Monatsbestandteil feststellen:
                        For j = 0 To iAnzahlSpaltenbezeichner - 1

                            FeldName = NixNullString(Anzeigegrid.columns(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j).caption)

                            If iAnzahlDurchläufe = 1 Then

                                If IsNumeric(Left(FeldName, 2)) Then

                                    If Int(Left(FeldName, 2)) = k Then

                                        bKalendertagevorkommen = True
                                        Exit For

                                    End If
                                End If

                            Else

                                If IsNumeric(Left(FeldName, 1)) Then

                                    If Left(FeldName, 1) = text(k, 2) Then

                                        bKalendertagevorkommen = True
                                        Exit For

                                    End If

                                End If

                            End If

                        Next

                        ' Tag der Woche
                        If IsDate(strDatVon) Then

                            If iAnzahlDurchläufe = 1 Then

                                ' Überprüfen ob der Monat in dem Tätigen Zeitraum vorhanden ist:
                                dPosit = DateAdd(DateInterval.Day, (k - 1), CType(strDatVon, Date))
                                If Month(CType(strDatVon, Date)) = Month(dPosit) Then

                                    If bKalendertagevorkommen = True Then

                                        ' Summen aufsummieren
                                        If UCase(strAktuelleGridZeile(iAnzahlSpaltenInGrid)) <> "KEINESUMME" Then

                                            ' Entries whose fifth field is "KEINESUMME" add
                                            ' nothing to gridZeilensumme or
                                            ' AKTUELLEGRIDBESUCHERSUMME.
                                            gridZeilensumme = gridZeilensumme + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))

                                            ' Example: in layout 1, an entry with column 0 "0200"
                                            ' adds its value, while one with "0610" is left out of
                                            ' AKTUELLEGRIDBESUCHERSUMME.
                                            If iLayoutID = 2 Or CLng(NixNullZahl(strAktuelleGridZeile(0))) < 600 Then
                                                AKTUELLEGRIDBESUCHERSUMME = AKTUELLEGRIDBESUCHERSUMME + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                            ElseIf UCase(HoleEintrag(strDebugEinstellungen, 5, ";")) = "HKAT600" Then
                                                MsgBox("HKAT >= 600 j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                            End If

                                        ElseIf UCase(HoleEintrag(strDebugEinstellungen, 4, ";")) = "MSG0S" Then
                                            MsgBox("KEINESUMME j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                        End If
                                    End If
                                Else

                                    If bKalendertagevorkommen = True Then

                                        ' Summen aufsummieren
                                        If UCase(strAktuelleGridZeile(iAnzahlSpaltenInGrid)) <> "KEINESUMME" Then
                                            ' Days past the start month are still summed when a
                                            ' caption matched, as in the printing routine.
                                            gridZeilensumme = gridZeilensumme + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                            If iLayoutID = 2 Or CLng(NixNullZahl(strAktuelleGridZeile(0))) < 600 Then
                                                AKTUELLEGRIDBESUCHERSUMME = AKTUELLEGRIDBESUCHERSUMME + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                            ElseIf UCase(HoleEintrag(strDebugEinstellungen, 5, ";")) = "HKAT600" Then
                                                MsgBox("HKAT >= 600 j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                            End If
                                        ElseIf UCase(HoleEintrag(strDebugEinstellungen, 4, ";")) = "MSG0S" Then
                                            MsgBox("KEINESUMME j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                        End If

                                    End If
                                End If

                            Else    ' Tage der Woche

                                ' Weekly layouts sum every matched weekday slot; this still
                                ' requires strDatVon to be a date.
                                If bKalendertagevorkommen = True Then

                                    ' Summen aufsummieren
                                    If UCase(strAktuelleGridZeile(iAnzahlSpaltenInGrid)) <> "KEINESUMME" Then
                                        gridZeilensumme = gridZeilensumme + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                        If iLayoutID = 2 Or CLng(NixNullZahl(strAktuelleGridZeile(0))) < 600 Then
                                            AKTUELLEGRIDBESUCHERSUMME = AKTUELLEGRIDBESUCHERSUMME + NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j))
                                        ElseIf UCase(HoleEintrag(strDebugEinstellungen, 5, ";")) = "HKAT600" Then
                                            MsgBox("HKAT >= 600 j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                        End If
                                    ElseIf UCase(HoleEintrag(strDebugEinstellungen, 4, ";")) = "MSG0S" Then
                                        MsgBox("KEINESUMME j=" & i & ", k=" & k & ", Wert=" & NixNullZahl(strAktuelleGridZeile(iGruppenSpaltenAnz + iAnzDzuWertendeSpalten + j)))
                                    End If

                                End If
                            End If

                        End If

                    Next

                    ' With status "ok", nothing is stored, so totals from an earlier pass stay
                    ' untouched.
                    If BS_JAHRDETAILSSUMMEN(0) = "ok" Then
                        ' In diesem Fall wird der Update abgeklemmt!
                        If bDummyWerteFuerLulDesign = True Then

                        End If
                    ElseIf BS_JAHRDETAILSSUMMEN(0) = "x" Then
                        ' muß aufsummiert werden!

                        ReDim Preserve BS_JAHRDETAILSSUMMEN(i + 1)
                        ' With status "x", entry i's total lands at index i + 1; the array grows
                        ' by one slot per entry.
                        BS_JAHRDETAILSSUMMEN(i + 1) = gridZeilensumme

                    End If

                Catch ex As Exception
                    MsgBox(ex.Message)
                    LuLDrucken2_ohneLuLAufruf = False
                    Exit Function
                End Try

            Next

            Try

            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDrucken2_ohneLuLAufruf = False
            End Try

        End If

    End Function
    ' --------------------------------------------------------------------
    ' keine Ereignisprozedur, Suchfunktion
    ' --------------------------------------------------------------------
    Function Suche_Gridzeile(ByVal strHKat As String, ByVal strUKat As String, ByVal Anzeigegrid As Object, ByVal iSpaltenAnzahl As Integer, ByVal iStartSpaltenPosition As Integer, ByVal iAuswertungsSpalten As Integer) As Integer
        ' diese Funktion sucht in den Gridspalten eine bestimmte HK-Kategorie-Nr. und UK-Kategorie-Nr. und summiert alle Spalten des Grids
        Dim iZeilennummer As Integer
        Dim i As Integer
        Dim AnzahlTreffer As Integer
        Dim strWert As String

        ' Returns the index of the first grid row whose columns 0 and 2 equal strHKat and strUKat,
        ' or -1 when none does. Along the way it zeroes and refills strSummenZeilen and the Ebene3
        ' totals from all matching rows, so strSummenZeilen must already hold at least
        ' iSpaltenAnzahl slots.
        Suche_Gridzeile = -1

        ' Resummierungsfelder vorab löschen, diese werden über der Iteration aufsummiert
        For i = 0 To iSpaltenAnzahl - 1
            ' Columns below iStartSpaltenPosition are zeroed too but never summed, so they stay 0.
            ' The numbers are stored in the string array and read back with CDbl.
            strSummenZeilen(i) = 0
        Next

        ' The bucket totals restart at 0 for each search, so each entry's buckets cover only its
        ' own matching rows.
        Ebene3(1, 2) = 0
        Ebene3(2, 2) = 0
        Ebene3(3, 2) = 0
        Ebene3(4, 2) = 0

        ' Suche nach der Iteratornummer und Summenbildung über alle Spalten
        For iZeilennummer = 0 To Anzeigegrid.rowcount - 1 Step 1

            ' Both sides are trimmed and uppercased, so " 0100" and "0100 " match. Every matching
            ' row contributes, not only the first.
            If UCase(Trim(Anzeigegrid(iZeilennummer, 0))) = UCase(Trim(strHKat)) And
                UCase(Trim(Anzeigegrid(iZeilennummer, 2))) = UCase(Trim(strUKat)) Then ' = Die gewünschte Zeile ist gefunden worden

                AnzahlTreffer = AnzahlTreffer + 1

                ' Merke die erste Zeilennummer:

                If AnzahlTreffer = 1 Then
                    ' Only the first match sets the result; later matches still add to the totals.
                    Suche_Gridzeile = iZeilennummer

                End If

                ' Für jede gefundene Zeile werden die Spalten aufsummiert:
                For i = iStartSpaltenPosition To iSpaltenAnzahl - 1
                    ' Non-numeric cells are skipped, so text in a value column adds nothing.
                    ' Example: two matching rows holding 3 and 5 in the same column leave 8 in
                    ' strSummenZeilen for that column.
                    strWert = NixNullString(Anzeigegrid(iZeilennummer, i))
                    If IsNumeric(strWert) Then

                        strSummenZeilen(i) = CDbl(strSummenZeilen(i)) + CDbl(strWert)
                        ' Only the last evaluation column feeds the buckets. Example with
                        ' iStartSpaltenPosition 4 and 6 evaluation columns: column 9 is bucketed.
                        ' A row with column 4 "600" and value 3 adds to Ebene3(2, 2), an empty
                        ' column 4 with value 5 adds to Ebene3(1, 2), and "700" goes to Ebene3(4,
                        ' 2).
                        If i = iStartSpaltenPosition + iAuswertungsSpalten - 1 Then
                            If Ischnull(Trim(Anzeigegrid(iZeilennummer, 4))) Then
                                Ebene3(1, 2) = CDbl(Ebene3(1, 2)) + CDbl(strWert)
                            ElseIf UCase(Trim(Anzeigegrid(iZeilennummer, 4))) = UCase(Ebene3(2, 1)) Then
                                Ebene3(2, 2) = CDbl(Ebene3(2, 2)) + CDbl(strWert)
                            ElseIf UCase(Trim(Anzeigegrid(iZeilennummer, 4))) = UCase(Ebene3(3, 1)) Then
                                Ebene3(3, 2) = CDbl(Ebene3(3, 2)) + CDbl(strWert)
                            Else
                                Ebene3(4, 2) = CDbl(Ebene3(4, 2)) + CDbl(strWert)
                            End If
                        End If

                    End If

                Next
            End If


        Next

        ' nun prüfen, ob die Zeile mehr als einmal gefunden wurde und evtl ausgeben
        If AnzahlTreffer > 1 And False Then

            If G_bAUTOMATISCHERTIMERDURCHLAUF = False And UCase(HoleEintrag(strDebugEinstellungen, 6, ";")) = "KAT_TEXT" Then
                MsgBox("Zur Hauptkategorie '" & strHKat & "' und der Unterkategorie '" & strUKat & "' gibt es " & AnzahlTreffer & " Einträge mit unterschiedlichen Langtexten!", MsgBoxStyle.Exclamation)
            End If
        End If

    End Function
    ''' <summary>
    ''' Prints up to 50 article rows from Grid_fuer_LuL, plus summary rows. Each article gets its
    ''' ArtBez, Warengruppe, Einzelpreis and EKPreis from the newest matching Abverk row in the
    ''' chosen date range. Returns False after a missing layout file or any failing ListLabel step,
    ''' having shown the message.
    ''' </summary>
    Public Function LuLDruckenTOP50(ByVal objAufrufForm As Object,
        Anzeigegrid As Object,
        ByVal strLayoutNamekurz As String,
        ByVal strAuswertungsueberschrift As String,
        ByVal bStartDesigner As Boolean,
        ByVal strAuswahlBedingung As String,
        ByVal i_TOP50_bis_hierhin_voll As Integer,
        ByVal lZeilenanzahlimGrid As Long,
        ByVal strDatvon As String,
        ByVal strDatbis As String,
        ByVal strFilvon As String,
        ByVal strFilbis As String,
        ByVal strKasvon As String,
        ByVal strKasbis As String) As Boolean

        ' -----------------------------------------------------------------------------
        ' Druckt die Top50-Auswertung

        ' Übergabewert:
        '
        ' objAufrufForm                 Formname für den Aufruf des ListLabel
        ' Anzeigegrid                   grid, Array der Datenausgabe;
        ' strLayoutNamekurz             Vorlagename
        ' strAuswertungsüberschrift     Überschrift der Auswertung
        ' bStartDesigner                Liste oder Design
        ' -----------------------------------------------------------------------------
        Dim varWerteübergabe(20) As Object
        Dim iDruckZeilen As Integer
        Dim i As Integer
        Dim ii As Integer
        ' Anzahl der aktualisierten Artikel
        Dim iAnzahlderSummierelemente As Integer
        Dim strLayoutname As String
        Dim bvorhogekommazahl As Boolean
        Dim bMitDruckdialog As Boolean
        Dim sProgressBarstand As Integer
        Dim dWert As Double
        Dim bLuLDrucken As Boolean
        Dim frmktest As Form1 = New Form1
        Dim lstLst As ListLabel = New ListLabel
        ' benötigte Werte
        Dim strArtikelNr As String
        Dim strArtBez As String
        Dim strWarengruppe As String
        Dim strGridArtikelNr As String
        Dim strSQLAnweisung1 As String
        Dim dEinzelPreisakt As Double
        Dim dEKAktSatz As Double
        Dim Excel_fuer_LuL(50, 10) As String
        Dim bOffeneEintraege As Boolean
        Dim maxR As Long
        Dim strSQLFelder As String

        ' True is the default result; every failure path below sets False.
        LuLDruckenTOP50 = True
        ' Zur schnelleren Tests ausklammerbar:
        bLuLDrucken = True

        bMitDruckdialog = True
        ' Timer runs never open the designer or dialog; unlike LuLDrucken2, the printer test flag
        ' is not consulted here.
        If G_bAUTOMATISCHERTIMERDURCHLAUF Then
            bStartDesigner = False
            bMitDruckdialog = False
        End If

        ' Wie viele Spalten werden ausgeworfen?
        varWerteübergabe(0) = 9

        ' Feldbelegungen
        varWerteübergabe(1) = "Position"
        ' varWerteübergabe holds the field count 9 at index 0 and the nine field names at 1 to 9.
        ' The same names register the fields and fill each record, so renaming one here renames
        ' the layout field.
        varWerteübergabe(2) = "ArtikelNr"
        varWerteübergabe(3) = "Brutto-Summe"
        varWerteübergabe(4) = "Netto-Summe"
        varWerteübergabe(5) = "Menge"
        varWerteübergabe(6) = "ArtikelBezeichnung"
        varWerteübergabe(7) = "Warengruppe"
        varWerteübergabe(8) = "VK-Brutto Stück"
        varWerteübergabe(9) = "EK-Netto Stück"

        strLayoutname = strVorlagenVerzeichnis & strLayoutNamekurz
        If Len(Dir$(strLayoutname)) <= 0 Then
            MsgBox("Layoutdatei '" & strLayoutname & "' nicht vorhanden", MsgBoxStyle.Exclamation)
            LuLDruckenTOP50 = False

            Exit Function
        End If

        ' --------------------------------------------------------
        ' LL-Variablen erzeugen
        ' --------------------------------------------------------
        Try
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableStart()
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Auswertung", strAuswertungsueberschrift, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("AuswahlBedingung", strAuswahlBedingung, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Datum_von", strDatvon, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Datum_bis", strDatbis, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Filiale_von", strFilvon, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Filiale_bis", strFilbis, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Kasse_von", strKasvon, LlFieldType.Text)
            If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Kasse_bis", strKasbis, LlFieldType.Text)

            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldStart()

            ' Datenfelder einbinden
            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(1), 1, LlFieldType.Numeric)
            ' Position, the three sums and the two unit prices are numeric; ArtikelNr,
            ' ArtikelBezeichnung and Warengruppe are text. The loop bound varWerteübergabe(0) is
            ' 9, so the last loop covers indices 8 and 9.
            If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(2), "Text 2", LlFieldType.Text)
            For i = 3 To 5
                If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(i), i, LlFieldType.Numeric)
            Next
            For i = 6 To 7
                If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(i), "Text " & i, LlFieldType.Text)
            Next
            For i = 8 To varWerteübergabe(0)
                If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(i), i, LlFieldType.Numeric)
            Next

        Catch ex As Exception
            MsgBox(ex.Message)
            LuLDruckenTOP50 = False
            Exit Function
        End Try

        ' --------------------------------------------------------
        ' LL-Layout definieren und prüfen:
        ' --------------------------------------------------------
        If bStartDesigner Then

            ' Auswahl der Layoutdatei mittels Designer:
            Try
                ' Designer mode prints nothing and runs no sales query.
                If bLuLDrucken = True Then lstLst.Core.LlDefineLayout(objAufrufForm.Handle, "Designer", LlProject.List, strLayoutname)
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDruckenTOP50 = False
            End Try
        Else

            Try
                If bMitDruckdialog = True Then

                    If bLuLDrucken = True Then lstLst.Core.LlPrintWithBoxStart(LlProject.List,
                                           strLayoutname,
                                           LlPrintMode.Export,
                                           LlBoxType.NormalWait,
                                           objAufrufForm.Handle,
                                           "Einen Moment bitte ...")

                    If bLuLDrucken = True Then lstLst.Core.LlPrintOptionsDialog(objAufrufForm.Handle, "")

                ElseIf G_bAUTOMATISCHERTIMERDURCHLAUF = True And bLuLDrucken = True Then

                    ' Löschen einer etwaigen alten Zieldatei:
                    Try
                        ' An older export file of the same name is deleted first, so the check
                        ' after the job reflects this run; a failing delete only shows a message.
                        If Len(Dir$(strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT)) > 0 Then
                            Kill(strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT)
                        End If
                    Catch ex As Exception
                        MsgBox(ex.Message)
                    End Try

                    ' Variablen für Export einstellen
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.Target", "PDF")
                    ' The PDF export is configured to run quietly into the program-wide export
                    ' path and file name before LlPrintStart opens the job.
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.File", strSuperZamPDFExportDateiName_KOMPLETT)
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.Path", strSuperZamPDFExportPfad_KOMPLETT)
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.CompressStreamMethod", "0")
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.Quiet", "1")
                    If bLuLDrucken = True Then lstLst.Core.LlXSetParameter(LlExtensionType.Export, "PDF", "Export.ShowResult", "0")

                    ' The export job opens without a progress box; progress text below is likewise
                    ' skipped in timer runs.
                    If bLuLDrucken = True Then lstLst.Core.LlPrintStart(LlProject.List, strLayoutname, LlPrintMode.Export)

                    ' Auf PDF setzen
                    If bLuLDrucken = True Then lstLst.Core.LlPrintSetOptionString(LlPrintOptionString.Export, "PDF")

                ElseIf bLuLDrucken = True Then

                    ' Normal mode with a wait box covers the case where neither the dialog nor a
                    ' timer export applies.
                    lstLst.Core.LlPrintWithBoxStart(LlProject.List,
                                           strLayoutname,
                                           LlPrintMode.Normal,
                                           LlBoxType.NormalWait,
                                           objAufrufForm.Handle,
                                           "Einen Moment bitte ...")

                End If

            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDruckenTOP50 = False
                Exit Function
            End Try

            If bLuLDrucken = True Then
                ' A destination value of 2 shows the preview after the job; without ListLabel
                ' there is no preview.
                bvorhogekommazahl = lstLst.Core.LlPrintGetOption(LlPrintOption.PrintDlgDest) = 2
            Else
                bvorhogekommazahl = False
            End If

            ' Variable statische Felder im Printjob anhängen
            Try
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableStart()
                ' In the printed header, Auswertung carries the heading followed by " vom " and
                ' the current date and time; the registration round above had the heading alone.
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Auswertung", strAuswertungsueberschrift & " vom " & DateTime.Now, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("AuswahlBedingung", strAuswahlBedingung, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Datum_von", strDatvon, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Datum_bis", strDatbis, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Filiale_von", strFilvon, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Filiale_bis", strFilbis, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Kasse_von", strKasvon, LlFieldType.Text)
                If bLuLDrucken = True Then lstLst.Core.LlDefineVariableExt("Kasse_bis", strKasbis, LlFieldType.Text)
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDruckenTOP50 = False
                Exit Function
            End Try

            Try
                If bLuLDrucken = True Then
                    ' LlPrint is repeated while it returns -998 before the article records are
                    ' sent.
                    Do While lstLst.Core.LlPrint() = -998

                    Loop
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDruckenTOP50 = False
                Exit Function
            End Try

            If bLuLaufrufen = True And bLuLDrucken = True And G_bAUTOMATISCHERTIMERDURCHLAUF = False Then
                ' Progress jumps to 45 before the sales query, then sits at 90 while rows are
                ' matched, then runs from 90 to 100 while printing.
                sProgressBarstand = 45
                lstLst.Core.LlPrintSetBoxText("Aktuellste Artikelinformationen suchen ...", sProgressBarstand)
            End If

            ' Anzahl der zu druckenden Zeilen (inkl. Summenzeilen)
            If lZeilenanzahlimGrid > 50 Then
                ' With more than 50 grid rows, positions 51 to 53 are printed as summary rows
                ' after the articles; otherwise only position 51 is added.
                iDruckZeilen = 53
            Else
                iDruckZeilen = 51
            End If

            ' Only these five columns are read from each sales row; they fill the description,
            ' group and price fields of the printed list.
            strSQLFelder = "ArtNr, ArtBez, Warengruppe, Einzelpreis, EKPreis"

            ' Aktuellste Artikelinformationen aus den Abverkäufen ermitteln
            If lZeilenanzahlimGrid >= 1 Then

                ' With setting 1, only the start date limits the query (no limit when empty) and
                ' strDatbis is ignored. Otherwise: both dates empty gives all rows, only the end
                ' date gives rows up to it, and both give the range. A start date alone falls to
                ' the last branch, giving rows from it on. Every query sorts newest first by
                ' Datum, then Uhrzeit.
                If G_i_TOP50_AUSWERTEZEITRAUM_FÜR_EK_VK_WG_BEZ_AKTUALISIERUNGEN = 1 Then
                    If Ischnull(strDatvon) Then
                        strSQLAnweisung1 = " ORDER BY Datum DESC, format(Uhrzeit,""long time"") DESC"
                        bErg = NeueDBVerbindung("Abverk", "SELECT " & strSQLFelder & " FROM Abverk " & strSQLAnweisung1)
                    Else
                        strSQLAnweisung1 = " Datum >= " & strSQLDatum(CDate(strDatvon)) & " ORDER BY Datum DESC, format(Uhrzeit,""long time"") DESC"
                        bErg = NeueDBVerbindung("Abverk", "SELECT " & strSQLFelder & " FROM Abverk WHERE " & strSQLAnweisung1)
                    End If
                ElseIf Ischnull(strDatvon) And Ischnull(strDatbis) Then
                    strSQLAnweisung1 = " ORDER BY Datum DESC, format(Uhrzeit,""long time"") DESC"
                    bErg = NeueDBVerbindung("Abverk", "SELECT " & strSQLFelder & " FROM Abverk " & strSQLAnweisung1)
                ElseIf Ischnull(strDatvon) And Not Ischnull(strDatbis) Then
                    strSQLAnweisung1 = " Datum <= " & strSQLDatum(CDate(strDatbis)) & " ORDER BY Datum DESC, format(Uhrzeit,""long time"") DESC"
                    bErg = NeueDBVerbindung("Abverk", "SELECT " & strSQLFelder & " FROM Abverk WHERE " & strSQLAnweisung1)
                ElseIf Not Ischnull(strDatvon) And Not Ischnull(strDatbis) Then
                    strSQLAnweisung1 = " Datum >= " & strSQLDatum(CDate(strDatvon)) & " and Datum <= " & strSQLDatum(CDate(strDatbis)) & " ORDER BY Datum DESC, format(Uhrzeit,""long time"") DESC"
                    bErg = NeueDBVerbindung("Abverk", "SELECT " & strSQLFelder & " FROM Abverk WHERE " & strSQLAnweisung1)
                Else
                    strSQLAnweisung1 = " Datum >= " & strSQLDatum(CDate(strDatvon)) & " ORDER BY Datum DESC, format(Uhrzeit,""long time"") DESC"
                    bErg = NeueDBVerbindung("Abverk", "SELECT " & strSQLFelder & " FROM Abverk WHERE " & strSQLAnweisung1)
                End If

                ' The sales rows are taken from table "Abverk" of objDSet2 after the query.
                objTabelleNEU = objDSet2.Tables("Abverk")

                ' Example: 120 grid rows give maxR 50, and 12 grid rows give 12.
                maxR = lZeilenanzahlimGrid
                If maxR > 50 Then
                    maxR = 50
                End If

                ' Excel_fuer_LuL(0, 0) stores the number of article slots. Slots 1 to maxR hold
                ' the state mark in column 0 ("-" open, "x" found), the article number in column
                ' 1, and the found values in columns 2 to 5.
                Excel_fuer_LuL(0, 0) = maxR

                For ii = 1 To maxR
                    Excel_fuer_LuL(ii, 0) = "-"
                    Excel_fuer_LuL(ii, 1) = NullwertString(Grid_fuer_LuL(ii, 0))
                    Excel_fuer_LuL(ii, 2) = ""
                    Excel_fuer_LuL(ii, 3) = ""
                    Excel_fuer_LuL(ii, 4) = ""
                    Excel_fuer_LuL(ii, 5) = ""
                Next

                iAnzahlderSummierelemente = 0

                ' Rows arrive newest first, so the first sales row of an article fills its slot
                ' and later rows for it are ignored.
                For i = 0 To objTabelleNEU.Rows.Count - 1

                    ' DoEvents on each row keeps the box responsive; the box shows found slots out
                    ' of maxR and the current row out of all rows.
                    If bLuLaufrufen = True And G_bAUTOMATISCHERTIMERDURCHLAUF = False Then
                        sProgressBarstand = 90
                        Application.DoEvents()
                        If bLuLDrucken = True Then lstLst.Core.LlPrintSetBoxText("Artikelinformationen aktualisieren (" & iAnzahlderSummierelemente & "/" & maxR & ") " & Format(i + 1, "#,##0") & "/" & Format(objTabelleNEU.Rows.Count, "#,##0") & " ...", sProgressBarstand)
                    End If

                    strArtikelNr = CStr(objTabelleNEU.Rows(i)("ArtNr"))
                    strArtBez = objTabelleNEU.Rows(i)("ArtBez").ToString()
                    strWarengruppe = objTabelleNEU.Rows(i)("Warengruppe").ToString()

                    ' A non-numeric Einzelpreis or EKPreis counts as 0.
                    If IsNumeric(objTabelleNEU.Rows(i)("Einzelpreis")) Then
                        dWert = CDbl(objTabelleNEU.Rows(i)("Einzelpreis"))
                    Else
                        dWert = 0
                    End If
                    dEinzelPreisakt = dWert

                    If IsNumeric(objTabelleNEU.Rows(i)("EKPreis")) Then
                        dWert = CDbl(objTabelleNEU.Rows(i)("EKPreis"))
                    Else
                        dWert = 0
                    End If
                    dEKAktSatz = dWert

                    ' Gibt es noch offene Artikel?
                    bOffeneEintraege = False
                    ' Once every slot is marked "x", the scan stops early instead of reading the
                    ' rest of the result.
                    For ii = 1 To maxR
                        If Excel_fuer_LuL(ii, 0) = "-" Then
                            bOffeneEintraege = True
                            Exit For
                        End If
                    Next

                    If Not bOffeneEintraege Then
                        Exit For
                    End If

                    For ii = 1 To maxR
                        ' Every open slot with the same article number is filled from the same
                        ' row. An article listed twice in Grid_fuer_LuL gets both slots filled,
                        ' and both are counted as found.
                        If Excel_fuer_LuL(ii, 0) = "-" AndAlso Excel_fuer_LuL(ii, 1) = strArtikelNr Then
                            Excel_fuer_LuL(ii, 0) = "x"
                            Excel_fuer_LuL(ii, 2) = strArtBez
                            Excel_fuer_LuL(ii, 3) = strWarengruppe
                            Excel_fuer_LuL(ii, 4) = dEinzelPreisakt
                            Excel_fuer_LuL(ii, 5) = dEKAktSatz
                            iAnzahlderSummierelemente = iAnzahlderSummierelemente + 1
                        End If
                    Next

                Next

            End If

            ' Variable Felder im Printjob anhängen
            For ii = 1 To iDruckZeilen

                ' Article rows whose column 0 Ischnull treats as empty are skipped; positions
                ' above 50 are printed regardless.
                If Not Ischnull(Grid_fuer_LuL(ii, 0)) Or ii > 50 Then

                    Try
                        If bLuLaufrufen = True And bLuLDrucken = True And G_bAUTOMATISCHERTIMERDURCHLAUF = False Then
                            ' Example: row 26 of 53 gives 90 + Int(4.9 + 0.5) = 95.
                            sProgressBarstand = 90 + Int(ii / iDruckZeilen * 10 + 0.5)
                            lstLst.Core.LlPrintSetBoxText("Drucken ...", sProgressBarstand)
                        End If

                        ' Reset on each row, so a row without found data prints empty texts and
                        ' zero prices instead of the previous row's values.
                        strArtBez = ""
                        strWarengruppe = ""
                        dEinzelPreisakt = 0
                        dEKAktSatz = 0

                        strGridArtikelNr = NullwertString(Grid_fuer_LuL(ii, 0))

                        If ii <= 50 Then
                            ' A slot never marked "x" still prints, with the empty texts it was
                            ' initialised with; its empty price cells are not numeric and become
                            ' 0.
                            If Not Ischnull(strGridArtikelNr) Then
                                strArtBez = Excel_fuer_LuL(ii, 2)
                                strWarengruppe = Excel_fuer_LuL(ii, 3)
                                If IsNumeric(Excel_fuer_LuL(ii, 4)) Then
                                    dEinzelPreisakt = CDbl(Excel_fuer_LuL(ii, 4))
                                Else
                                    dEinzelPreisakt = 0
                                End If
                                If IsNumeric(Excel_fuer_LuL(ii, 5)) Then
                                    dEKAktSatz = CDbl(Excel_fuer_LuL(ii, 5))
                                Else
                                    dEKAktSatz = 0
                                End If
                            End If
                        Else
                            ' Summenzeilen: Text in die Bezeichnung übernehmen
                            strArtBez = Grid_fuer_LuL(ii, 0)
                            ' Summary rows carry their text in column 0. The text moves to
                            ' ArtikelBezeichnung, and column 0 of the shared Grid_fuer_LuL is
                            ' emptied, so ArtikelNr prints blank for these rows.
                            Grid_fuer_LuL(ii, 0) = ""
                        End If

                        ' Position is the row number ii; the two sums and the quantity come from
                        ' columns 1, 2 and 5 of Grid_fuer_LuL. A non-numeric value there makes
                        ' CDbl throw, the Catch shows the message, and the function returns False.
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(1), CDbl(ii), LlFieldType.Numeric)
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(2), NullwertString(Grid_fuer_LuL(ii, 0)), LlFieldType.Text)
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(3), CDbl(Grid_fuer_LuL(ii, 1)), LlFieldType.Numeric)
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(4), CDbl(Grid_fuer_LuL(ii, 2)), LlFieldType.Numeric)
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(5), CDbl(Grid_fuer_LuL(ii, 5)), LlFieldType.Numeric)
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(6), strArtBez, LlFieldType.Text)
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(7), strWarengruppe, LlFieldType.Text)
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(8), dEinzelPreisakt, LlFieldType.Numeric)
                        If bLuLDrucken = True Then lstLst.Core.LlDefineFieldExt(varWerteübergabe(9), dEKAktSatz, LlFieldType.Numeric)

                        If bLuLDrucken = True Then
                            ' While LlPrintFields returns -998, LlPrint is called and the same
                            ' record is sent again.
                            Do While lstLst.Core.LlPrintFields() = -998
                                lstLst.Core.LlPrint()
                            Loop
                        End If

                    Catch ex As Exception
                        MsgBox(ex.Message)
                        LuLDruckenTOP50 = False
                        Exit Function
                    End Try

                End If

            Next

            ' Felder drucken
            Try
                If bLuLDrucken = True Then
                    ' LlPrintFieldsEnd is repeated while it returns -998 before the job is closed.
                    Do While lstLst.Core.LlPrintFieldsEnd() = -998
                    Loop
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDruckenTOP50 = False
                Exit Function
            End Try

            ' Printend
            Try
                ' LlPrintEnd closes the job; the preview step below runs only after this.
                If bLuLDrucken = True Then lstLst.Core.LlPrintEnd(0)
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDruckenTOP50 = False
                Exit Function
            End Try

            ' Preview anzeigen
            If bvorhogekommazahl Then
                Try
                    ' The preview is displayed for the layout, and its files are deleted once that
                    ' call returns.
                    If bLuLDrucken = True Then lstLst.Core.LlPreviewDisplay(strLayoutname, "", objAufrufForm.Handle)
                    If bLuLDrucken = True Then lstLst.Core.LlPreviewDeleteFiles(strLayoutname, "")
                Catch ex As Exception
                    MsgBox(ex.Message)
                    LuLDruckenTOP50 = False
                    Exit Function
                End Try
            End If

            Try
                If bLuLDrucken = True Then
                    ' The ListLabel and the Form1 created at the start are disposed only when
                    ' ListLabel was used.
                    lstLst.Dispose()
                    lstLst = Nothing
                    frmktest.Close()
                    frmktest.Dispose()
                    frmktest = Nothing
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                LuLDruckenTOP50 = False
                Exit Function
            End Try

            ' Prüfen ob PDF Datei erzeugt wurde:
            If G_bAUTOMATISCHERTIMERDURCHLAUF = True And bLuLDrucken = True Then
                ' After a timer export, a message is shown when Ischnull holds for the combined
                ' path or for what Dir$ returns for it. The function result stays True in both
                ' cases.
                If Ischnull(strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT) Then
                    MsgBox("Kein gültiger Dateiname ausgewählt! (" & Err.Number & "-" & Err.Description & ")")
                ElseIf Ischnull(Dir$(strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT)) Then
                    MsgBox("Die Datei " & strSuperZamPDFExportPfad_KOMPLETT & strSuperZamPDFExportDateiName_KOMPLETT & " konnte von LuL nicht erstellt werden! (" & Err.Number & "-" & Err.Description & ")")
                End If
            End If

        End If

    End Function
End Module
