' Windows form that queries the Bestandsdaten table of the main database into a read-only grid and
' lets the user export, print or copy the result, and save or reload the filter settings.
' Button4_Click reads the combo boxes and text boxes, builds a SQL select with a where clause, and
' hands it to a Datenzugriff.DatenSammler together with the grid. It then sets captions, number
' formats and column-footer totals. FKonfigInOut stores the filter fields as key=value lines in
' numbered .ini files, which ComboBox6 lists by slot. Sperren_Freigeben disables the whole form
' during a query, and each return after that lock re-enables it.
Option Compare Text

Public Class FormN1
    Private Sub Button1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button1.Click

    End Sub

    Private Sub FormN1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim iEintrag As Integer

        ' The grid allows no adding, deleting or editing, so it only shows query results.
        With Me.C1TrueDBGrid1
            .AllowAddNew = False
            .AllowDelete = False
            .AllowUpdate = False
            .AllowUpdateOnBlur = False

        End With
        '****** Texte Zuweisung Anfang
        TextBox_FormN1(Me)
        SizeForms(Me)

        ' The single context-menu entry runs ContextMenu1_Click, which copies the selected cells
        ' to the clipboard.
        ContextMenu1.MenuItems.Add(strGlobalText(5, 1), New EventHandler(AddressOf ContextMenu1_Click))
        Me.Cursor = Cursors.WaitCursor
        Me.Text = strZAMTitel & strProdVers & " - " & strGlobalText(9, 1)
        Me.WindowState = FormWindowState.Maximized

        ' FuelleAuswahl must run before the loop below, because the combo items come from
        ' FAuswahl. Column 1 of each row is the display caption, and column 3, used in
        ' Button4_Click, is the field expression put into the SQL.
        FuelleAuswahl()

        Me.ComboBox5.Items.Clear()
        ' Item k-1 of ComboBox5 holds FAuswahl row k, so Button4_Click maps SelectedIndex + 1 back
        ' to the row; row 1 is the choice that gives no value filter.
        For iEintrag = 1 To 18
            Me.ComboBox5.Items.Add(FAuswahl(iEintrag, 1))
        Next iEintrag
        Me.ComboBox5.SelectedIndex = 0

        Me.ComboBox6.Items.Clear()
        ' Index 0 is a blank entry so that index n matches configuration slot n. Loading slot 0
        ' resets the filter fields, and saving to slot 0 writes nothing.
        Me.ComboBox6.Items.Add("")

        For iEintrag = 1 To 10
            ' The "intxt" mode reads only the slot's stored name into FSaveText. A blank name is
            ' listed as "Konfig. n"; Trim removes the leading space Str gives positive numbers, so
            ' slot 3 shows "Konfig. 3".
            FKonfigInOut("intxt", iEintrag)
            If Len(Trim(FSaveText(iEintrag))) = 0 Then
                Me.ComboBox6.Items.Add("Konfig. " & Trim(Str(iEintrag)))
            Else
                Me.ComboBox6.Items.Add(FSaveText(iEintrag))
            End If
        Next iEintrag
        Me.Cursor = Cursors.Default
    End Sub
    Private Sub FClose()
        Me.Close()
    End Sub
    Private Sub FExport()
        ' Export needs at least one row in the first split; otherwise only a message is shown.
        If Me.C1TrueDBGrid1.Splits(0).Rows.Count = 0 Then
            MsgBox(strGlobalText(9, 51))
            Exit Sub
        End If
        Me.StatusBar1.Text = strGlobalText(9, 52)
        Me.Cursor = Cursors.WaitCursor
        Me.SuspendLayout()

        ' bExportArt chooses between the shared GridExport routine and the grid's own delimited
        ' export, both writing to strBDatenExport. Only the delimited path reports exceptions
        ' here, using strExportTrennzeichen as separator.
        If bExportArt Then
            GridExport(C1TrueDBGrid1, strBDatenExport)
        Else
            Try
                Me.C1TrueDBGrid1.ExportToDelimitedFile(strBDatenExport, CType(0, C1.Win.C1TrueDBGrid.RowSelectorEnum), strExportTrennzeichen, "", "", True)
            Catch ex As Exception
                MsgBox(strGlobalText(9, 53) & " " & ex.Message)
            End Try
        End If
        Me.ResumeLayout()
        Me.StatusBar1.Text = ""
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub FormN1_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout

        ' Re-runs FormSizing on every layout pass so the grid and Panel2 keep their positions when
        ' the form or the panel width changes.
        FormSizing(Me)
    End Sub

    Private Sub FDruck()
        ' Printing needs at least one row. The LuL path prints objTMPDSet, while the other path
        ' prints from the grid's PrintInfo.
        If Me.C1TrueDBGrid1.Splits(0).Rows.Count = 0 Then
            MsgBox(strGlobalText(9, 54))
            Exit Sub
        End If
        If G_DRUCKEN_MIT_LuL Then
            LuLDrucken1(objTMPDSet, "Bestandsdaten")
        Else
            Drucken(Me.C1TrueDBGrid1.PrintInfo, Me.C1TrueDBGrid1.Columns.Count, 11)
        End If
    End Sub
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)

        Dim Button As System.Windows.Forms.ToolBarButton = e.Button
        ' The button's Tag picks the action: 1 close, 2 export, 3 print, 4 toggle Panel2, 5 help.
        ' Other tag values do nothing.
        Select Case CInt(Button.Tag)
            Case 1
                FClose()
            Case 2
                FExport()
            Case 3
                FDruck()

            Case 4
                'Kalkulationsdaten
                If Me.Panel2.Width > 0 Then
                    Me.Panel2.Width = 0
                    Me.Panel2.Enabled = False
                Else
                    Me.Panel2.Width = 246
                    Me.Panel2.Enabled = True
                End If

            Case 5
                HilfeAnzeigen(Me, "Bestandsdaten anzeigen", 3)
        End Select
    End Sub


    ''' <summary>
    ''' Builds tab-separated text: a header line of the selected columns' captions, then one line
    ''' per selected row with those columns' cell text. Each field is followed by a tab and each
    ''' line ends with CR LF. Example: columns A and B with one selected row x,y give
    ''' "A&lt;tab&gt;B&lt;tab&gt;" CRLF "x&lt;tab&gt;y&lt;tab&gt;" CRLF.
    ''' </summary>
    Protected Sub ContextMenu1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strToClipboard As String
        Dim li As Long
        Dim co As C1.Win.C1TrueDBGrid.C1DataColumn

        ' At least one row must be selected. With no selected columns, each line is just CR LF.
        If Me.C1TrueDBGrid1.SelectedRows.Count > 0 Then
            For Each co In Me.C1TrueDBGrid1.SelectedCols 'Kopfzeilen
                strToClipboard = strToClipboard & co.Caption & Chr(9)
            Next co
            strToClipboard = strToClipboard & Chr(13) & Chr(10)

            For Each li In Me.C1TrueDBGrid1.SelectedRows   'alle Zeilen
                For Each co In Me.C1TrueDBGrid1.SelectedCols  'alle selektierten Spalten
                    strToClipboard = strToClipboard & co.CellText(li) & Chr(9)
                Next co
                strToClipboard = strToClipboard & Chr(13) & Chr(10)
            Next li

            ' The False argument means the text need not stay on the clipboard after the
            ' application exits.
            Clipboard.SetDataObject(strToClipboard, False)
        Else
            MsgBox(strGlobalText(9, 55))
        End If
    End Sub

    Public Function Anzeigen()
    End Function

    Private Sub Button4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button4.Click
        '*****************************************************************************
        '* auswerten der Datenbanken
        '****************************************************************************
        Dim strSQLGruppierung1 As String
        Dim strObj As Object
        Dim titel As String
        Dim Hilf1 As String
        Dim Hilf2 As String
        Dim Hilf3 As String
        Dim Hilf4 As String
        Dim iZeile As Integer
        Dim iText As Integer
        Dim iSpalte As Integer
        Dim bBoolSpalten As Boolean
        Dim dTempDouble As Double
        Dim bB3D As Boolean
        Dim strWertauswahl As String
        Dim iAnzGrouped As Integer
        Dim iSpaltenanzahl As Integer
        Dim Summe1 As String
        Dim Summe2 As String
        Dim strSuchstring As String
        Dim strSuchstringPre As String
        Dim strSuchErgebnis As String
        Dim map As String
        Dim strSingleGruppierung As String
        Dim headerarray(20) As String

        ' Demo builds and an unset main database stop before the form is locked, so no unlock is
        ' needed on these two exits.
        If bZAMDemo Then
            MsgBox(strGlobalText(5, 40))
            Exit Sub
        End If

        If Len(strHauptdatenbank) = 0 Then
            MsgBox(strGlobalText(9, 56))
            Exit Sub
        End If
        ' From here on, every exit must call Sperren_Freigeben(True), or the form stays disabled.
        Sperren_Freigeben(False)
        b3D = False
        bNum = False

        ' The flat query selects FAuswahl rows 2 to iSpaltenanzahl, so 18 is the last row used.
        iSpaltenanzahl = 18
        Me.C1TrueDBGrid1.FilterActive = False
        iText = 1
        ' Resets the ten description strings. Slots 1 to 4 are joined into slot 5 below, and slot
        ' 6 receives ComboBox11's text.
        While iText <= 10
            strAuswahlText(iText) = ""
            iText = iText + 1
        End While
        Me.Cursor = Cursors.WaitCursor

        '*************************************************************************************
        '* Auswahlzeile
        '*************************************************************************************
        iAnzGrouped = 0 '31.01.00
        ' Each combo maps its 0-based index to a 1-based FAuswahl row and takes column 3, the
        ' field expression for SQL.
        Summe1 = FAuswahl(Me.ComboBox1.SelectedIndex + 1, 3)
        Summe2 = FAuswahl(Me.ComboBox2.SelectedIndex + 1, 3)
        Hilf1 = FAuswahl(Me.ComboBox3.SelectedIndex + 1, 3)
        Hilf2 = FAuswahl(Me.ComboBox4.SelectedIndex + 1, 3)
        Hilf1 = FAuswahl(Me.ComboBox8.SelectedIndex + 1, 3)
        Hilf2 = FAuswahl(Me.ComboBox9.SelectedIndex + 1, 3)
        Hilf3 = FAuswahl(Me.ComboBox10.SelectedIndex + 1, 3)

        ' Hilf4 collects the texts of combos whose choice lies past the first item. The trailing
        ' ", " is cut after the prefix is added, so "A, B, " ends as "A, B".
        Hilf4 = ""
        If Me.ComboBox1.SelectedIndex > 0 Then Hilf4 = Hilf4 & Me.ComboBox1.Text & ", "
        If Me.ComboBox2.SelectedIndex > 0 Then Hilf4 = Hilf4 & Me.ComboBox2.Text & ", "
        If Me.ComboBox3.SelectedIndex > 0 Then Hilf4 = Hilf4 & Me.ComboBox3.Text & ", "
        If Me.ComboBox8.SelectedIndex > 0 Then Hilf4 = Hilf4 & Me.ComboBox8.Text & ", "
        If Me.ComboBox9.SelectedIndex > 0 Then Hilf4 = Hilf4 & Me.ComboBox9.Text & ", "
        If Me.ComboBox10.SelectedIndex > 0 Then Hilf4 = Hilf4 & Me.ComboBox10.Text & ", "
        '***************************************************************************
        If Len(Hilf4) > 0 Then strAuswahlText(1) = strGlobalText(9, 58) & " " & Mid(Hilf4, 1, Len(Hilf4) - 2)

        If Me.ComboBox4.SelectedIndex > 0 Then
            strAuswahlText(2) = strGlobalText(9, 59) & " " & Me.ComboBox4.Text & " (" & Me.ComboBox11.Text & ")"
            strAuswahlText(6) = Me.ComboBox11.Text
        End If
        ' ************Gruppierung************************************************

        Dim iWertauswahlIndex As Integer '18.01.00
        Dim iFeld As Integer
        Dim strSingleScanfeld As String = ""

        ' ComboBox5's index + 1 is the FAuswahl row. No selection (-1 gives 0) and the first item
        ' (row 1) both leave strWertauswahl empty, so no value filter is built.
        iWertauswahlIndex = Me.ComboBox5.SelectedIndex + 1
        Select Case iWertauswahlIndex
            Case 0, 1
                strWertauswahl = ""
            Case 2
                strWertauswahl = FAuswahl(2, 3)
            Case 3
                strWertauswahl = FAuswahl(3, 3)
            Case 4
                strWertauswahl = FAuswahl(4, 3)
            Case 5
                strWertauswahl = FAuswahl(5, 3)
            Case 6
                strWertauswahl = FAuswahl(6, 3)
            Case 7
                strWertauswahl = FAuswahl(7, 3)
            Case 8
                strWertauswahl = FAuswahl(8, 3)
            Case 9
                strWertauswahl = FAuswahl(9, 3)
            Case 10
                strWertauswahl = FAuswahl(10, 3)
            Case 11
                strWertauswahl = FAuswahl(11, 3)
            Case 12
                strWertauswahl = FAuswahl(12, 3)
            Case 13
                strWertauswahl = FAuswahl(13, 3)
            Case 14
                strWertauswahl = FAuswahl(14, 3)
            Case 15
                strWertauswahl = FAuswahl(15, 3)
            Case 16
                strWertauswahl = FAuswahl(16, 3)
            Case 17
                strWertauswahl = FAuswahl(17, 3)
            Case 18
                strWertauswahl = FAuswahl(18, 3)
        End Select

        map = ""
        '*******************************************************************
        If Len(TextBox8.Text) = 0 Then TextBox8.Text = TextBox9.Text
        If Len(TextBox9.Text) = 0 Then TextBox9.Text = TextBox8.Text
        If Len(TextBox6.Text) = 0 Then TextBox6.Text = TextBox5.Text
        If Len(TextBox5.Text) = 0 Then TextBox5.Text = TextBox6.Text
        If Len(TextBox12.Text) = 0 Then TextBox12.Text = TextBox11.Text
        If Len(TextBox11.Text) = 0 Then TextBox11.Text = TextBox12.Text
        '***************************************************************************
        If Len(TextBox5.Text) + Len(TextBox6.Text) > 0 Then
            ' Both date boxes must hold dates. Otherwise they are cleared, the form is unlocked
            ' and the run stops.
            If (Not IsDate(TextBox5.Text)) Or (Not IsDate(TextBox6.Text)) Then
                Me.Cursor = Cursors.Default
                MsgBox(strGlobalText(9, 60))
                TextBox5.Text = ""
                TextBox6.Text = ""
                Sperren_Freigeben(True)
                Exit Sub
            End If
        End If
        '***************************************************************************

        If Len(strWertauswahl) > 0 And Len(TextBox15.Text) > 0 Then

            strSuchstring = ""
            strSuchstringPre = " = "
            If CheckBox1.CheckState = CheckState.Checked Then
                strSuchstring = " not"
                strSuchstringPre = " <> "
            End If
            ' HoleSuchStringJoker is tried first, and a non-empty result becomes the whole where
            ' clause. It is called twice with the same arguments.
            If HoleSuchStringJoker(TextBox15.Text, strWertauswahl, strSuchstring) <> "" Then
                strSuchErgebnis = HoleSuchStringJoker(TextBox15.Text, strWertauswahl, strSuchstring)
                map = " where " & strSuchErgebnis
                strAuswahlText(3) = strAuswahlText(3) & Me.ComboBox5.Text & strSuchstringPre & TextBox15.Text & ", "
            Else

                ' The fallback is a LIKE pattern: * becomes % and single quotes are doubled for
                ' the SQL literal. Example: field F with text O'Br* gives " where F like
                ' 'O''Br%'", or " where F not like 'O''Br%'" when CheckBox1 is checked.
                map = " where " & strWertauswahl & strSuchstring & " like '" & Replace(ErsetzeZeichen(TextBox15.Text, "*", "%"), "'", "''") & "'"
                strAuswahlText(3) = strAuswahlText(3) & Me.ComboBox5.Text & strSuchstringPre & TextBox15.Text & ", "

            End If

        End If

        ' Lagerort   Lagerort bis  Datums Liste
        '***************************************************************************
        If Len(TextBox9.Text) > 0 Then
            ' HoleSuchString is tried first, with "'" as third argument. If it returns nothing,
            ' TextBox9 is the lower and TextBox8 the upper Lagerort bound, with quotes doubled.
            If HoleSuchString(TextBox9.Text, "Lagerort", "'") <> "" Then
                strSuchErgebnis = HoleSuchString(TextBox9.Text, "Lagerort", "'")
                If Len(map) = 0 Then
                    map = map & " where " & strSuchErgebnis
                Else
                    map = map & " and " & strSuchErgebnis
                End If
                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(9, 80) & " " & TextBox9.Text & ", "
            Else
                If Len(map) = 0 Then
                    map = map & " where Lagerort >= '" & Replace(TextBox9.Text, "'", "''") & "' and Lagerort <= '" & Replace(TextBox8.Text, "'", "''") & "'"
                Else
                    map = map & " and Lagerort >= '" & Replace(TextBox9.Text, "'", "''") & "' and Lagerort <= '" & Replace(TextBox8.Text, "'", "''") & "'"
                End If
                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(9, 62) & " " & TextBox9.Text & " " & strGlobalText(9, 63) & " " & TextBox8.Text & ", "
            End If
        End If
        '***************************************************************************
        If Len(TextBox5.Text) > 0 Then
            ' Dates pass "" as the third argument of HoleSuchString. The range fallback takes
            ' TextBox6 as start and TextBox5 as end, converted by CDate and formatted by
            ' strSQLDatum.
            If HoleSuchString(TextBox5.Text, "datum", "") <> "" Then
                strSuchErgebnis = HoleSuchString(TextBox5.Text, "datum", "")
                If Len(map) = 0 Then
                    map = map & " where " & strSuchErgebnis
                Else
                    map = map & " and " & strSuchErgebnis
                End If
                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(9, 81) & " " & TextBox5.Text & ", "
            Else
                If Len(map) = 0 Then
                    map = " where datum >= " & strSQLDatum(CDate(TextBox6.Text)) & " and datum <= " & strSQLDatum(CDate(TextBox5.Text))
                Else
                    map = map & " and datum >= " & strSQLDatum(CDate(TextBox6.Text)) & " and datum <= " & strSQLDatum(CDate(TextBox5.Text))
                End If
                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(9, 66) & " " & TextBox6.Text & " " & strGlobalText(9, 67) & " " & TextBox5.Text & ", "
            End If
        End If

        ' Adds the prefix to the selection summary and cuts the trailing ", ".
        If Len(strAuswahlText(3)) > 0 Then
            strAuswahlText(3) = strGlobalText(9, 61) & " " & Mid(strAuswahlText(3), 1, Len(strAuswahlText(3)) - 2)
        End If

        ' Slot 5 joins the non-empty slots 1 to 4 with " / " and drops the last three characters.
        ' With slots 1 and 3 set, the result is "s1 / s3".
        strAuswahlText(5) = ""
        For iText = 1 To 4
            If Len(strAuswahlText(iText)) > 0 Then
                strAuswahlText(5) = strAuswahlText(5) & strAuswahlText(iText) & " / "
            End If
        Next iText
        If Len(strAuswahlText(5)) > 0 Then
            strAuswahlText(5) = Mid(strAuswahlText(5), 1, Len(strAuswahlText(5)) - 3)
        End If

        ' strSingleGruppierung keeps the where clause from before the scan-field condition, and
        ' the full-table check below tests this copy.
        strSingleGruppierung = map
        '**********auffüllen mit der Scan feld Gruppierung Um die richtige Zählung zu gewährleisten
        If Len(strSingleScanfeld) > 0 Then
            If Len(map) = 0 Then
                map = " where " & strSingleScanfeld
            Else
                map = map & " and " & strSingleScanfeld
            End If
        End If
        '*************************************************

        strSQLGruppierung1 = ""

        ' iGrafStart takes iAnzGrouped before the column loop below adds to it.
        iGrafStart = iAnzGrouped

        If Len(strSQLGruppierung1) > 2 Then strSQLGruppierung1 = Mid(strSQLGruppierung1, 1, Len(strSQLGruppierung1) - 2)
        Hilf1 = ""
        Hilf2 = ""

        ' With strSQLGruppierung1, Hilf1 and Hilf2 all empty, a flat select of FAuswahl rows 2 to
        ' 18 is built. Rows 2 to 17 are each followed by ", " and row 18 ends the list. That makes
        ' 17 columns, so iAnzGrouped becomes 17 and strObj holds 17 captions, each ending in ";".
        If Len(strSQLGruppierung1 & Hilf1 & Hilf2) = 0 Then

            Hilf3 = "select "

            For iSpalte = 2 To iSpaltenanzahl - 1
                iFeld = iSpalte
                Hilf3 = Hilf3 & FAuswahl(iFeld, 3) & ", "
                iAnzGrouped = iAnzGrouped + 1
                strObj += FAuswahl(iFeld, 1) & ";"
            Next iSpalte

            Hilf3 = Hilf3 & FAuswahl(iSpaltenanzahl, 3)
            iAnzGrouped = iAnzGrouped + 1
            strObj += FAuswahl(iSpaltenanzahl, 1) & ";"
            Hilf3 = Hilf3 & " from Bestandsdaten" & map

            bB3D = True
        Else

            ' Otherwise a grouped query sums BarBetrag and UNBarBetrag under aliases from
            ' strGlobalText(7, 73) and (7, 74). bB3D = False then selects the grouped formatting
            ' paths below.
            Hilf3 = Hilf1 & "select " & strSQLGruppierung1 & ", sum(BarBetrag) AS " & strGlobalText(7, 73) & ", sum(UNBarBetrag) AS  " & strGlobalText(7, 74) & " from Bestandsdaten " & map & " group by " & strSQLGruppierung1 & Hilf2
            bB3D = False

        End If

        bBoolSpalten = False

        ' Without a where clause and without a group by, the whole table would be loaded, so the
        ' user must confirm. The default button is No, and any answer but Yes unlocks the form and
        ' stops.
        If InStr(strSingleGruppierung, " where ", CompareMethod.Text) = 0 And InStr(Hilf3, " group by ", CompareMethod.Text) = 0 Then bBoolSpalten = True

        If bBoolSpalten Then
            titel = " "
            Me.Cursor = Cursors.Default
            If MsgBox(strGlobalText(9, 69) & titel & strGlobalText(9, 70), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) <> MsgBoxResult.Yes Then
                Sperren_Freigeben(True)
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
        End If

        ' DoEvents runs only when G_DOEVENTS_AKTIV is set, letting pending messages process before
        ' the query.
        If G_DOEVENTS_AKTIV Then
            System.Windows.Forms.Application.DoEvents()
        End If
        Me.StatusBar1.Text = strGlobalText(9, 71)

        Dim oDatenHolen As Datenzugriff.DatenSammler

        oDatenHolen = New Datenzugriff.DatenSammler
        ' The collector receives the database, table name, SQL text and the grid. After Verbinden,
        ' the grid's columns are read below, and bDatFehler signals failure.
        With oDatenHolen
            .Datenbank = strHauptdatenbank
            .Tabelle = "Bestandsdaten"
            .SQLVerbindung = Hilf3
            .AnzeigeObj = Me.C1TrueDBGrid1
        End With
        oDatenHolen.Verbinden()

        ' On a data error the grid's fields and rows are cleared and the form is unlocked; no
        ' message is shown here.
        If oDatenHolen.bDatFehler Then
            Me.Cursor = Cursors.Default
            Me.StatusBar1.Text = ""
            Sperren_Freigeben(True)
            Me.C1TrueDBGrid1.ClearFields()
            Me.C1TrueDBGrid1.Splits(0).Rows.Clear()
            Exit Sub
        End If


        ' Columns 1 to iAnzGrouped get captions from strObj by position, so column 1 shows
        ' FAuswahl(2, 1). Every column is first left-aligned and auto-sized; numeric columns are
        ' right-aligned later.
        For iSpalte = 1 To Me.C1TrueDBGrid1.Columns.Count
            If iSpalte <= iAnzGrouped Then
                Me.C1TrueDBGrid1.Columns.Item(iSpalte - 1).Caption = HoleEintrag(strObj, iSpalte, ";")
            End If
            Me.C1TrueDBGrid1.Splits(0).DisplayColumns(iSpalte - 1).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Near


            Me.C1TrueDBGrid1.Splits(0).DisplayColumns(iSpalte - 1).AutoSize()
        Next iSpalte

        ' headerarray(1) to (7) holds the captions of FAuswahl rows 7 to 13, which are query
        ' columns 6 to 12 of the flat select. In the flat case these columns are formatted and
        ' totalled; the other array slots stay unset.
        headerarray(1) = FAuswahl(7, 1)
        headerarray(2) = FAuswahl(8, 1)
        headerarray(3) = FAuswahl(9, 1)
        headerarray(4) = FAuswahl(10, 1)
        headerarray(5) = FAuswahl(11, 1)
        headerarray(6) = FAuswahl(12, 1)
        headerarray(7) = FAuswahl(13, 1)

        Dim icolemergeend As Integer 'fix für Segment in Grids unterschiedliche Spaltenanzahl 06.05.00
        Dim iNumColFor As Integer

        ' Both flat-case loops below run over headerarray(1) to (7).
        icolemergeend = 7
        iNumColFor = 7

        ' A column name that is not found throws, skipping the rest of this block, and the empty
        ' Catch lets the run continue. The grouped case formats the three columns named by
        ' strGlobalText(7, 73) to (7, 75).
        Try
            If Not bB3D Then
                Me.C1TrueDBGrid1.Columns(strGlobalText(7, 73)).NumberFormat = "Standard"
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(7, 73)).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                Me.C1TrueDBGrid1.Columns(strGlobalText(7, 74)).NumberFormat = "Standard"
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(7, 74)).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                Me.C1TrueDBGrid1.Columns(strGlobalText(7, 75)).NumberFormat = "Standard"
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(7, 75)).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

            Else
                For iSpalte = 1 To icolemergeend
                    Me.C1TrueDBGrid1.Columns(headerarray(iSpalte)).NumberFormat = "Standard"
                    Me.C1TrueDBGrid1.Splits(0).DisplayColumns(headerarray(iSpalte)).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

                Next iSpalte
            End If
        Catch ex As Exception
        End Try

        ' Footers are switched on. Column 0's footer holds a label text, and the numeric columns
        ' get totals below.
        Me.C1TrueDBGrid1.ColumnFooters = True
        Me.C1TrueDBGrid1.Columns.Item(0).FooterText = strGlobalText(9, 72)

        ' Totals cover every column after the grouped ones in the grouped case, and the seven
        ' headerarray columns in the flat case. Non-numeric cells are skipped. The sum is
        ' formatted "#,0.00", so 1234.5 shows as 1,234.50, with separators from the current
        ' culture.
        If Not bB3D Then
            For iSpalte = 1 To Me.C1TrueDBGrid1.Columns.Count
                If iSpalte > iAnzGrouped Then
                    dTempDouble = 0

                    For iZeile = 0 To Me.C1TrueDBGrid1.Splits(0).Rows.Count - 1
                        If IsNumeric(Me.C1TrueDBGrid1.Columns.Item(iSpalte - 1).CellValue(iZeile)) Then
                            dTempDouble = dTempDouble + CType(Me.C1TrueDBGrid1.Columns.Item(iSpalte - 1).CellValue(iZeile), Double)
                        End If
                    Next iZeile

                    Me.C1TrueDBGrid1.Columns.Item(iSpalte - 1).FooterText = Format(dTempDouble, "#,0.00")
                    Me.C1TrueDBGrid1.Splits(0).DisplayColumns(iSpalte - 1).FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

                    Me.C1TrueDBGrid1.Splits(0).DisplayColumns(iSpalte - 1).FooterStyle.WrapText = True
                End If
            Next iSpalte
        Else
            For iSpalte = 1 To iNumColFor
                dTempDouble = 0

                For iZeile = 0 To Me.C1TrueDBGrid1.Splits(0).Rows.Count - 1
                    If IsNumeric(Me.C1TrueDBGrid1.Columns.Item(headerarray(iSpalte)).CellValue(iZeile)) Then
                        dTempDouble = dTempDouble + CType(Me.C1TrueDBGrid1.Columns.Item(headerarray(iSpalte)).CellValue(iZeile), Double)
                    End If
                Next iZeile

                Me.C1TrueDBGrid1.Columns.Item(headerarray(iSpalte)).FooterText = Format(dTempDouble, "#,0.00")
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(headerarray(iSpalte)).FooterStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far

                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(headerarray(iSpalte)).FooterStyle.WrapText = True
            Next iSpalte

        End If
        ' Datum gets a short-date format. In the flat case, the column named by strGlobalText(9,
        ' 41) is right-aligned along with its heading. Errors such as a missing column are
        ' ignored.
        Try
            Me.C1TrueDBGrid1.Columns("Datum").NumberFormat = "Short Date"
            If bB3D Then 'fix für Segment in Grids unterschiedliche Spaltenanzahl 06.05.00
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(9, 41)).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(9, 41)).HeadingStyle.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
            End If

        Catch ex As Exception
        End Try

        ' In the grouped case, columns after iAnzGrouped + 2 are formatted Standard and
        ' right-aligned, and all columns are auto-sized again.
        If Not bB3D Then 'fix für Segment in Grids unterschiedliche Spaltenanzahl 06.05.00

            For iSpalte = 1 To Me.C1TrueDBGrid1.Columns.Count
                If iSpalte > iAnzGrouped + 2 Then
                    Me.C1TrueDBGrid1.Columns.Item(iSpalte - 1).NumberFormat = "Standard"

                    Me.C1TrueDBGrid1.Splits(0).DisplayColumns(iSpalte - 1).Style.HorizontalAlignment = C1.Win.C1TrueDBGrid.AlignHorzEnum.Far
                End If
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(iSpalte - 1).AutoSize()
            Next iSpalte

        End If
        ' Normal end: the cursor and status text are reset and the form is unlocked.
        Me.Cursor = Cursors.Default

        Me.StatusBar1.Text = ""
        Sperren_Freigeben(True)
    End Sub

    ''' <summary>
    ''' Fills objDSet1 through DatenFuellen and binds table strTabelle to the grid. Returns True
    ''' only when DatenFuellen succeeds, and also keeps that result in bErg. Errors from enabling
    ''' the filter bar are ignored.
    ''' </summary>
    Public Function GridFuellen(ByVal strSQLAuswahl As String, ByVal strTabelle As String)
        bErg = DatenFuellen(strSQLAuswahl, strTabelle, 1)
        GridFuellen = False
        If bErg Then
            Me.C1TrueDBGrid1.DataSource = objDSet1
            Me.C1TrueDBGrid1.DataMember = strTabelle
            GridFuellen = True
            Try
                Me.C1TrueDBGrid1.FilterActive = True
            Catch ex As Exception
            End Try
        End If
    End Function

    ''' <summary>
    ''' Sets Enabled for the whole form: False locks all controls during a query and True releases
    ''' them. bwas is converted to Boolean on assignment.
    ''' </summary>
    Sub Sperren_Freigeben(ByVal bwas As Object)
        '******************************************************************************
        '* Beim Berechnen sperren und danach freigeben
        '******************************************************************************
        Me.Enabled = bwas

    End Sub


    Private Sub C1TrueDBGrid1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C1TrueDBGrid1.Click

    End Sub

    Private Sub Button9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button9.Click

        ' Loads the slot selected in ComboBox6. Index 0 clears the filter fields instead of
        ' reading a file.
        FKonfigInOut("in", Me.ComboBox6.SelectedIndex)
    End Sub

    Private Sub Button8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button8.Click

        ' Saves the current fields to the slot selected in ComboBox6. Slot 0 is not written.
        FKonfigInOut("out", Me.ComboBox6.SelectedIndex)
    End Sub
    ''' <summary>
    ''' strWas "in" loads a slot into the controls, "intxt" reads only the slot's name into
    ''' FSaveText, and any text not starting with "in" saves. Files are strVorlagenVerzeichnis &amp;
    ''' "FKonfig" &amp; n &amp; ".ini", so slot 3 uses FKonfig3.ini.
    ''' </summary>
    Sub FKonfigInOut(ByVal strWas As String, ByVal iAuswahl As Integer)

        Dim st1 As System.IO.StreamReader
        Dim sw1 As System.IO.StreamWriter
        Dim fst1 As System.IO.FileStream
        Dim strEingabe As String

        Dim strDateiname As String
        Dim strName As String

        strDateiname = "FKonfig" & Trim(Str(iAuswahl)) & ".ini"

        ' Option Compare Text makes these string comparisons case-insensitive.
        If Mid(strWas, 1, 2) = "in" Then
            ' Slot 0 in load mode resets the value, date, Lagerort and search fields and the check
            ' box without touching any file.
            If strWas = "in" And iAuswahl = 0 Then
                Me.ComboBox5.SelectedIndex = 0
                Me.TextBox6.Text = ""
                Me.TextBox5.Text = ""
                Me.TextBox9.Text = ""
                Me.TextBox8.Text = ""

                Me.TextBox15.Text = ""

                Me.CheckBox1.CheckState = CheckState.Unchecked
                Exit Sub
            End If
            Dim iPosInt As Integer

            ' A file that cannot be opened ends the call silently, leaving the controls and
            ' FSaveText unchanged.
            Try
                fst1 = System.IO.File.OpenRead(strVorlagenVerzeichnis & strDateiname)
            Catch ex As Exception
                Exit Sub
            End Try
            st1 = New System.IO.StreamReader(fst1, System.Text.Encoding.Default)

            strEingabe = st1.ReadLine()

            ' Each non-empty line is key=value. The key is the text before the first "=",
            ' converted to Integer, and the value is everything after it.
            Do Until strEingabe Is Nothing

                If Len(strEingabe) > 0 Then
                    iPosInt = Mid(strEingabe, 1, InStr(1, strEingabe, "=", CompareMethod.Text) - 1)

                    If strWas = "in" Then
                        ' Only keys 5 to 9, 12 and 18 change controls. Keys 1 to 4 and 19 are read
                        ' but ignored, and other keys match no case. Key 5 is a list index and key
                        ' 18 a CheckState number.
                        Select Case iPosInt

                            Case 1

                            Case 2

                            Case 3

                            Case 4

                            Case 19

                            Case 5
                                Me.ComboBox5.SelectedIndex = CType(Mid(strEingabe, InStr(1, strEingabe, "=", CompareMethod.Text) + 1), Integer)
                            Case 6
                                Me.TextBox6.Text = Mid(strEingabe, InStr(1, strEingabe, "=", CompareMethod.Text) + 1)
                            Case 7
                                Me.TextBox5.Text = Mid(strEingabe, InStr(1, strEingabe, "=", CompareMethod.Text) + 1)
                            Case 8
                                Me.TextBox9.Text = Mid(strEingabe, InStr(1, strEingabe, "=", CompareMethod.Text) + 1)
                            Case 9
                                Me.TextBox8.Text = Mid(strEingabe, InStr(1, strEingabe, "=", CompareMethod.Text) + 1)
                            Case 12
                                Me.TextBox15.Text = Mid(strEingabe, InStr(1, strEingabe, "=", CompareMethod.Text) + 1)
                            Case 18

                                Me.CheckBox1.CheckState = CType(Mid(strEingabe, InStr(1, strEingabe, "=", CompareMethod.Text) + 1), Integer)
                        End Select

                    ElseIf iPosInt = 14 Then
                        FSaveText(iAuswahl) = Mid(strEingabe, InStr(1, strEingabe, "=", CompareMethod.Text) + 1)
                    End If
                End If
                strEingabe = st1.ReadLine()
            Loop
            st1.Close()
            st1 = Nothing
            fst1 = Nothing
            Exit Sub
        End If

        ' FileMode.Create replaces any earlier file for the slot. Keys 1 to 19 are written in
        ' order, with key 14 only when TextBox1 holds text. Combos store SelectedIndex and the
        ' check box its numeric state.
        If iAuswahl > 0 Then
            fst1 = New System.IO.FileStream(strVorlagenVerzeichnis & strDateiname, System.IO.FileMode.Create)
            sw1 = New System.IO.StreamWriter(fst1, System.Text.Encoding.Default)

            sw1.WriteLine("1=" & Me.ComboBox1.SelectedIndex)
            sw1.WriteLine("2=" & Me.ComboBox2.SelectedIndex)
            sw1.WriteLine("3=" & Me.ComboBox3.SelectedIndex)
            sw1.WriteLine("4=" & Me.ComboBox4.SelectedIndex)
            sw1.WriteLine("5=" & Me.ComboBox5.SelectedIndex)


            sw1.WriteLine("6=" & Me.TextBox6.Text)
            sw1.WriteLine("7=" & Me.TextBox5.Text)
            sw1.WriteLine("8=" & Me.TextBox9.Text)
            sw1.WriteLine("9=" & Me.TextBox8.Text)


            sw1.WriteLine("10=" & Me.TextBox12.Text)
            sw1.WriteLine("11=" & Me.TextBox11.Text)

            sw1.WriteLine("12=" & Me.TextBox15.Text)
            sw1.WriteLine("13=" & Me.ComboBox7.SelectedIndex)

            ' A new name updates FSaveText and ComboBox6's entry at once and clears TextBox1. A
            ' name of only spaces shows as "Konfig. n" but is written to the file as typed.
            If Len(Me.TextBox1.Text) > 0 Then
                sw1.WriteLine("14=" & Me.TextBox1.Text)
                strName = Me.TextBox1.Text
                If Len(Trim(strName)) = 0 Then strName = "Konfig. " & Trim(Str(iAuswahl))
                FSaveText(iAuswahl) = strName
                Me.ComboBox6.Items(iAuswahl) = strName
                Me.TextBox1.Text = ""
            End If
            sw1.WriteLine("15=" & Me.ComboBox8.SelectedIndex)
            sw1.WriteLine("16=" & Me.ComboBox9.SelectedIndex)
            sw1.WriteLine("17=" & Me.ComboBox10.SelectedIndex)

            sw1.WriteLine("18=" & Me.CheckBox1.CheckState)
            sw1.WriteLine("19=" & Me.ComboBox11.SelectedIndex)


            sw1.Close()
            sw1 = Nothing
            fst1 = Nothing
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    Private Sub MonthCalendar1_DateSelected(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        ' Writes the picked date into the box that opened the calendar and moves focus on.
        ' iKalStart2 = 1 means TextBox6, the range start; 2 means TextBox5, the range end.
        KalDatum = Me.MonthCalendar1.SelectionStart
        Me.MonthCalendar1.Visible = False
        If iKalStart2 = 1 Then
            Me.TextBox6.Text = KalDatum
            Me.TextBox5.Focus()
        ElseIf iKalStart2 = 2 Then
            Me.TextBox5.Text = KalDatum
            Me.TextBox9.Focus()
        End If

    End Sub


    ''' <summary>
    ''' A double-click toggles the calendar and records TextBox6 as the target for the selected
    ''' date.
    ''' </summary>
    Private Sub TextBox6_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox6.DoubleClick
        Dim elsewert As Boolean
        elsewert = True
        If Me.MonthCalendar1.Visible Then elsewert = False
        Me.MonthCalendar1.Visible = elsewert
        iKalStart2 = 1
    End Sub
    ''' <summary>
    ''' Same toggle as for TextBox6, with TextBox5 recorded as the target.
    ''' </summary>
    Private Sub TextBox5_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox5.DoubleClick
        Dim elsewert As Boolean
        elsewert = True
        If Me.MonthCalendar1.Visible Then elsewert = False
        Me.MonthCalendar1.Visible = elsewert
        iKalStart2 = 2
    End Sub

    ''' <summary>
    ''' Assigns the texts of labels, buttons and menu entries from strGlobalText group 9.
    ''' </summary>
    Sub TextBox_FormN1(ByVal f As FormN1)
        f.Label1.Text = strGlobalText(9, 2) ' "Gruppierung"
        f.Label2.Text = strGlobalText(9, 3) '  "Aufteilung"
        f.Label10.Text = strGlobalText(9, 4) ' "Auswahl"
        f.Label3.Text = strGlobalText(9, 5) ' "Selektion"
        f.Label9.Text = strGlobalText(9, 6) 'Datum
        f.Label8.Text = strGlobalText(9, 7) ' "Filiale"
        f.Button9.Text = strGlobalText(9, 9) ' "&Laden"
        f.Button8.Text = strGlobalText(9, 10) '"&Speichern"
        f.Button4.Text = strGlobalText(9, 11) '  "&Auswertung"
        f.MHilfeToolStripMenuItem.Text = strGlobalText(9, 20) '  "m_Hilfe"
        f.MHilfeToolStripMenuItem.ToolTipText = strGlobalText(9, 21) '   "Hilfestellung"
        f.ExportToolStripMenuItem.Text = strGlobalText(9, 14) ' "m_Export"
        f.ExportToolStripMenuItem.ToolTipText = strGlobalText(9, 15) '"Exportiert die Daten nach Excel"
        f.DruckenToolStripMenuItem.Text = strGlobalText(9, 16) '  "m_Drucken"
        f.DruckenToolStripMenuItem.ToolTipText = strGlobalText(9, 17) '"Druckt die Daten"
        f.MMenueanausToolStripMenuItem.Text = strGlobalText(9, 18) '    "m_Menue_anaus"
        f.MMenueanausToolStripMenuItem.ToolTipText = strGlobalText(9, 19) '"Blendet die Menüs ein oder aus"
        f.MSchliessenToolStripMenuItem.Text = strGlobalText(9, 12)
        f.MSchliessenToolStripMenuItem.ToolTipText = strGlobalText(9, 13)
        f.ToolsToolStripMenuItem.Text = strGlobalText(9, 96)
    End Sub
    ''' <summary>
    ''' Panel2's left edge is the form width minus its own width and G_iAUSWERTUNGSPOSHORIZ, and the
    ''' grid gets the width left of it. Both start below MenuStrip1. The grid's height excludes the
    ''' menu, the status bar and G_iAUSWERTUNGSPOSVERT. With Panel2 at width 0, the grid spans the
    ''' form width minus the offset.
    ''' </summary>
    Sub FormSizing(ByVal F As FormN1)

        F.SuspendLayout()


        F.Panel2.Left = F.Width - F.Panel2.Width - G_iAUSWERTUNGSPOSHORIZ

        F.C1TrueDBGrid1.Width = F.Width - F.Panel2.Width - G_iAUSWERTUNGSPOSHORIZ
        F.C1TrueDBGrid1.Top = F.MenuStrip1.Height


        F.Panel2.Top = F.MenuStrip1.Height

        F.C1TrueDBGrid1.Height = F.Height - F.StatusBar1.Height - F.MenuStrip1.Height - G_iAUSWERTUNGSPOSVERT
        F.ResumeLayout()


    End Sub

    Private Sub FormN1_SizeChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.SizeChanged

        FormSizing(Me)
    End Sub

    ''' <summary>
    ''' Each LostFocus check stores its result in strTextFeldEingabePruefungsErg, so only the latest
    ''' check's result remains. Date boxes are checked as "Datum", and TextBox12 and TextBox11 as
    ''' "iZahl".
    ''' </summary>
    Private Sub TextBox6_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox6.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox6, "Datum")
    End Sub

    Private Sub TextBox5_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox5.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox5, "Datum")
    End Sub

    Private Sub TextBox12_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox12.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox12, "iZahl")
    End Sub
    Private Sub TextBox11_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox11.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox11, "iZahl")
    End Sub

    ''' <summary>
    ''' Footer totals are computed once over all rows, so they are hidden once the user filters.
    ''' </summary>
    Private Sub C1TrueDBGrid1_FilterChange(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles C1TrueDBGrid1.FilterChange
        Me.C1TrueDBGrid1.ColumnFooters = False
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ExportToolStripMenuItem.Click
        FExport()
    End Sub

    Private Sub DruckenToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles DruckenToolStripMenuItem.Click
        FDruck()
    End Sub

    Private Sub MHilfeToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MHilfeToolStripMenuItem.Click
        HilfeAnzeigen(Me, "Bestandsdaten anzeigen", 3)
    End Sub

    ''' <summary>
    ''' Same Panel2 toggle as toolbar tag 4.
    ''' </summary>
    Private Sub MMenueanausToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MMenueanausToolStripMenuItem.Click
        ' Kalkulationsdaten
        If Me.Panel2.Width > 0 Then
            Me.Panel2.Width = 0
            Me.Panel2.Enabled = False
        Else
            Me.Panel2.Width = 246
            Me.Panel2.Enabled = True
        End If
    End Sub

    Private Sub MSchliessenToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MSchliessenToolStripMenuItem.Click
        FClose()
    End Sub

    Private Sub ToolsToolStripMenuItem_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ToolsToolStripMenuItem.Click


    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles CheckBox1.CheckedChanged

        ' The caption shows the operator that Button4_Click writes into the selection text. "<>"
        ' (checked) turns the value filter into "not like", and "=" means a plain match.
        If Me.CheckBox1.Checked Then
            Me.CheckBox1.Text = "<>"
            Me.CheckBox1.ForeColor = Color.Blue
        Else
            Me.CheckBox1.Text = "="
            Me.CheckBox1.ForeColor = Color.Black
        End If
    End Sub
End Class
