' Shows rows of the WEWA table in a read-only grid and lets the user narrow them by a branch
' range, a register range, a date range and one pattern on a chosen column. From there the user
' can export, print or copy the result. Button4_Click reads the selection controls and builds a
' SQL select. It hands the select to a Datenzugriff.DatenSammler bound to the grid, then sets
' captions, number formats and footer sums on the returned columns. GKonfigInOut saves and
' restores the selection controls as numbered GKonfigN.ini files, and FormN2_Load uses it to label
' the ten slots in ComboBox6. Option Compare Text makes the string comparisons here, such as
' strWas = "in", case-insensitive.
Option Compare Text

Imports System.IO
Imports System.Text
Imports C1.Win.C1TrueDBGrid


''' <summary>
''' Form whose Enabled state is switched off through Sperren_Freigeben while a query runs, so that
''' no second query or export can start meanwhile.
''' </summary>
Public Class FormN2


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

    End Sub

    ''' <summary>
    ''' Makes the grid read-only before anything is loaded, applies localized texts and sizes, and
    ''' fills both selection lists. The wait cursor is reset at the end.
    ''' </summary>
    Private Sub FormN2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        C1TrueDBGrid1.AllowAddNew = False
        C1TrueDBGrid1.AllowDelete = False
        C1TrueDBGrid1.AllowUpdate = False
        C1TrueDBGrid1.AllowUpdateOnBlur = False

        TextBox_FormN2(Me)

        SizeForms(Me)
        ' The context menu entry is attached with AddressOf, so ContextMenu1_Click needs no
        ' Handles clause.
        Me.ContextMenu1.MenuItems.Add(strGlobalText(5, 1), AddressOf ContextMenu1_Click)
        Me.Cursor = Cursors.WaitCursor

        Me.Text = strZAMTitel + strProdVers & " - " & strGlobalText(10, 1)

        Me.WindowState = FormWindowState.Maximized

        'Auswahl füllen und Strukturdaten holen
        FuelleAuswahl()
        Me.ComboBox5.Items.Clear()

        ' Item i-1 of ComboBox5 shows the caption of GAuswahl row i. Button4_Click relies on this
        ' when it maps SelectedIndex + 1 back to a row, so the count of 23 must match
        ' iAnzahlArtikel there.
        For ii As Integer = 1 To 23
            Me.ComboBox5.Items.Add(GAuswahl(ii, 1))
        Next
        Me.ComboBox5.SelectedIndex = 0
        Me.ComboBox6.Items.Clear()

        ' The empty first entry makes each ComboBox6 index equal to its config slot number, so
        ' index 3 means GKonfig3.ini. Index 0 means "defaults" when loading and "nothing" when
        ' saving.
        Me.ComboBox6.Items.Add("")
        ' "intxt" begins with "in", so GKonfigInOut reads the slot file. Because it is not exactly
        ' "in", only key 14 (the saved label) is taken into GSaveText(i), and no control changes.
        For i As Integer = 1 To 10
            'Konfig-Array aktualisieren
            GKonfigInOut("intxt", i)
            ' A slot without a saved label is listed as "Konfig. n"; for example, slot 3 shows
            ' "Konfig. 3".
            If Len(Trim(GSaveText(i))) = 0 Then
                Me.ComboBox6.Items.Add("Konfig. " & Trim(Str(i)))
            Else
                Me.ComboBox6.Items.Add(GSaveText(i))
            End If
        Next

        Me.Cursor = Cursors.Default
    End Sub


    Private Sub GClose()

        Me.Close()

    End Sub

    ''' <summary>
    ''' Writes the grid to strWEExport. It exits early with a message when split 0 has no rows.
    ''' bExportArt chooses GridExport; otherwise a delimited file with strExportTrennzeichen is
    ''' written.
    ''' </summary>
    Private Sub GExport()
        If Me.C1TrueDBGrid1.Splits(0).Rows.Count = 0 Then
            'Wenn es keine Daten im Grid gibt
            MsgBox(strGlobalText(10, 51))
            Exit Sub
        End If
        Me.StatusBar1.Text = strGlobalText(10, 52)
        Me.Cursor = Cursors.WaitCursor
        ' Paired with ResumeLayout below, so that any resizing during the export does not relayout
        ' the form until it is done.
        Me.SuspendLayout()
        'Schauen, welcher Export
        If bExportArt Then
            GridExport(C1TrueDBGrid1, strWEExport)
        Else

            ' Only the delimited export is wrapped here. The failure is shown with the exception
            ' text, and the cursor and status bar are still reset afterwards.
            Try
                C1TrueDBGrid1.ExportToDelimitedFile(strWEExport, RowSelectorEnum.AllRows, strExportTrennzeichen, "", "", True)
            Catch ex As Exception
                MsgBox(strGlobalText(10, 53) & " " & ex.Message)
            End Try

        End If

        Me.ResumeLayout()
        StatusBar1.Text = ""
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Every layout pass re-applies FormSizing, so the grid and Panel2 keep their split whatever
    ''' triggered the layout.
    ''' </summary>
    Private Sub FormN2_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles MyBase.Layout
        FormSizing(Me)
    End Sub

    ''' <summary>
    ''' Prints the current result. It refuses an empty grid the same way GExport does.
    ''' </summary>
    Private Sub GDruck()
        If Me.C1TrueDBGrid1.Splits(0).Rows.Count = 0 Then
            'Wenn es keine Daten im Grid gibt
            MsgBox(strGlobalText(7, 54))
            Exit Sub
        End If
        ' With List & Label, printing uses objTMPDSet and table "WEWA" instead of the grid's own
        ' print.
        If G_DRUCKEN_MIT_LuL Then
            LuLDrucken1(objTMPDSet, "WEWA")
            Exit Sub
        End If

        ' Falls back to Drucken with the grid's PrintInfo and its current column count.
        Drucken(Me.C1TrueDBGrid1.PrintInfo, Me.C1TrueDBGrid1.Columns.Count, 12)

    End Sub

    ''' <summary>
    ''' Dispatches toolbar buttons by their Tag, converted with CInt. Tags 1 to 5 mirror the menu
    ''' handlers further down.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)

        Select Case CInt(e.Button.Tag)
            Case 1  'Zurück
                GClose()
            Case 2  'Export
                Me.GExport()
            Case 3  'Drucken
                GDruck()
            Case 4  'Show Auswahl
                ' Width 0 both hides the selection panel and disables it. FormSizing then gives
                ' the grid the freed width on the next layout.
                If Me.Panel2.Width > 0 Then
                    Me.Panel2.Width = 0
                    Me.Panel2.Enabled = False
                Else
                    Me.Panel2.Width = 246
                    Me.Panel2.Enabled = True
                End If
            Case 5  'Hilfe Datensammler
                HilfeAnzeigen(Me, "Lagerprotokoll anzeigen", 3)
        End Select


    End Sub

    ''' <summary>
    ''' Copies the selection as tab-separated text: one header line of the selected column captions,
    ''' then one line per selected row with each selected column's CellText.
    ''' </summary>
    Protected Sub ContextMenu1_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim s As String, n As Long
        Dim C As C1DataColumn
        ' Only selected rows are checked. If rows are selected but no columns are, the text holds
        ' only line breaks.
        If C1TrueDBGrid1.SelectedRows.Count > 0 Then
            For Each C In C1TrueDBGrid1.SelectedCols
                s = s & C.Caption & vbTab
            Next C

            s = s & vbCrLf
            ' Example: columns A and B with rows 0 and 2 selected give "A<tab>B<tab>" then the
            ' cells of row 0 and then those of row 2, each line ending in a tab and CRLF.
            For Each n In C1TrueDBGrid1.SelectedRows
                For Each C In C1TrueDBGrid1.SelectedCols
                    s = s & C.CellText(CInt(n)) & vbTab
                Next C
                s = s & vbCrLf
            Next n
            ' Passing False puts the text on the clipboard without asking it to persist after the
            ' application exits.
            Clipboard.SetDataObject(s, False)
        Else
            MsgBox(strGlobalText(10, 55))
        End If
    End Sub


    ''' <summary>
    ''' Always returns Nothing.
    ''' </summary>
    Function Anzeigen()
        Anzeigen = Nothing
    End Function

    ''' <summary>
    ''' Runs the selection. It builds the where clause and the label texts from the controls, asks
    ''' for confirmation on an unfiltered query, loads the grid through DatenSammler, and then
    ''' formats columns and footer sums.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click

        ' Holds the column captions that get number formatting and footer sums; only entries 1 to
        ' 4 are filled below.
        Dim sSumme(20) As String
        ' The demo and missing-database checks exit before the form is disabled, so they need no
        ' re-enable.
        If bZAMDemo Then
            MsgBox(strGlobalText(5, 40))
            Exit Sub
        End If


        If Len(strHauptdatenbank) = 0 Then
            MsgBox(strGlobalText(10, 56))
            Exit Sub
        End If

        ' From here on, each Exit Sub calls Sperren_Freigeben(True) first; otherwise the form
        ' would stay disabled.
        Sperren_Freigeben(False)

        b3D = 0
        bNum = False


        Dim strSQLAuswahl2, strSQLAuswahl3, strSQLAuswahl As String
        Dim strAll As Object
        Dim iZaehler As Integer
        Dim strGryppiert As String
        Dim bEinzelbuchungen As Boolean
        ' Matches the 23 GAuswahl rows offered in ComboBox5. The select list below uses rows 2 to
        ' this value.
        Dim iAnzahlArtikel As Integer = 23
        Me.C1TrueDBGrid1.FilterActive = False
        'Auswahlbeschriftung löschen

        For iFor As Integer = 1 To 10
            ' Clears the label parts from a previous run, so that a filter removed from the
            ' controls does not linger in strAuswahlText.
            strAuswahlText(iFor) = ""
        Next
        Me.Cursor = Cursors.WaitCursor

        iZaehler = 0

        'Auswahl-String zusammenstellen
        Dim strAuswahl1, strAuswahl2, strAuswahl3, strAuswahl4, strAuswahl8 As String
        Dim strAuswahl9, strAuswahl10, strAuswahl13 As String 'Write Date Cash
        Dim strSQLAuswahlSel, strSQLRest4, strSQLRest3, strPfeil, strSQLAuswahl5 As String

        strAuswahl1 = GAuswahl(Me.ComboBox1.SelectedIndex + 1, 3)
        strAuswahl2 = GAuswahl(Me.ComboBox2.SelectedIndex + 1, 3)
        strAuswahl3 = GAuswahl(Me.ComboBox3.SelectedIndex + 1, 3)
        strAuswahl4 = GAuswahl(Me.ComboBox4.SelectedIndex + 1, 3)

        strAuswahl8 = GAuswahl(Me.ComboBox8.SelectedIndex + 1, 3)
        strAuswahl9 = GAuswahl(Me.ComboBox9.SelectedIndex + 1, 3)
        strAuswahl10 = GAuswahl(Me.ComboBox10.SelectedIndex + 1, 3)
        ' Collects the captions of ComboBox1 to 3 and 8 to 10 when their index is above 0; index 0
        ' counts as no choice. Example: "A, B, " loses its last two characters and becomes "A, B".
        strSQLRest4 = ""
        'Auswahlbezeichnungen holen
        If ComboBox1.SelectedIndex > 0 Then strSQLRest4 = strSQLRest4 & ComboBox1.Text & ", "
        If ComboBox2.SelectedIndex > 0 Then strSQLRest4 = strSQLRest4 & ComboBox2.Text & ", "
        If ComboBox3.SelectedIndex > 0 Then strSQLRest4 = strSQLRest4 & ComboBox3.Text & ", "
        If ComboBox8.SelectedIndex > 0 Then strSQLRest4 = strSQLRest4 & ComboBox8.Text & ", "
        If ComboBox9.SelectedIndex > 0 Then strSQLRest4 = strSQLRest4 & ComboBox9.Text & ", "
        If ComboBox10.SelectedIndex > 0 Then strSQLRest4 = strSQLRest4 & ComboBox10.Text & ", "
        If Len(strSQLRest4) > 0 Then
            strAuswahlText(1) = strGlobalText(10, 58) & " " & Mid(strSQLRest4, 1, Len(strSQLRest4) - 2)
        End If
        ' strAuswahlText(6) keeps the ComboBox11 text on its own, apart from the combined label in
        ' part 2.
        If ComboBox4.SelectedIndex > 0 Then
            strAuswahlText(2) = strGlobalText(10, 59) & " " & ComboBox4.Text & " (" & ComboBox11.Text & ")"
            strAuswahlText(6) = ComboBox11.Text
        End If
        strSQLAuswahlSel = ""
        Dim strSel1 As String
        ' Maps the ComboBox5 choice to the column expression in GAuswahl column 3. The first entry
        ' (row 1) and no selection (0) leave strSel1 empty, which switches the pattern filter off.
        ' Example: SelectedIndex 4 gives row 5, so strSel1 = GAuswahl(5, 3).
        Select Case ComboBox5.SelectedIndex + 1
            Case 0, 1
                strSel1 = ""
            Case 2 'Betrag
                strSel1 = GAuswahl(2, 3)
            Case 3 'Warengruppe
                strSel1 = GAuswahl(3, 3)
            Case 4 'Steuer
                strSel1 = GAuswahl(4, 3)
            Case 5 'Zahlart
                strSel1 = GAuswahl(5, 3)
            Case 6 'Kunde
                strSel1 = GAuswahl(6, 3)
            Case 7
                strSel1 = GAuswahl(7, 3)
            Case 8
                strSel1 = GAuswahl(8, 3)
            Case 9
                strSel1 = GAuswahl(9, 3)
            Case 10
                strSel1 = GAuswahl(10, 3)
            Case 11
                strSel1 = GAuswahl(11, 3)
            Case 12
                strSel1 = GAuswahl(12, 3)
            Case 13
                strSel1 = GAuswahl(13, 3)
            Case 14
                strSel1 = GAuswahl(14, 3)
            Case 15
                strSel1 = GAuswahl(15, 3)
            Case 16
                strSel1 = GAuswahl(16, 3)
            Case 17
                strSel1 = GAuswahl(17, 3)
            Case 18
                strSel1 = GAuswahl(18, 3)
            Case 19
                strSel1 = GAuswahl(19, 3)
            Case 20
                strSel1 = GAuswahl(20, 3)
            Case 21
                strSel1 = GAuswahl(21, 3)
            Case 22
                strSel1 = GAuswahl(22, 3)
            Case 23
                strSel1 = GAuswahl(23, 3)
        End Select
        strSQLAuswahlSel = ""
        ' Each range pair is copied both ways, so one filled box gives a single-value range.
        ' TextBox9/8 are the branch from/to, TextBox6/5 the date from/to, and TextBox12/11 the
        ' register from/to. Example: TextBox9 "12" with TextBox8 empty becomes Filiale >= '12' and
        ' Filiale <= '12'.
        If Len(Me.TextBox8.Text) = 0 Then Me.TextBox8.Text = Me.TextBox9.Text

        If Len(Me.TextBox9.Text) = 0 Then Me.TextBox9.Text = Me.TextBox8.Text

        If Len(Me.TextBox6.Text) = 0 Then Me.TextBox6.Text = Me.TextBox5.Text
        If Len(Me.TextBox5.Text) = 0 Then Me.TextBox5.Text = Me.TextBox6.Text

        If Len(Me.TextBox12.Text) = 0 Then Me.TextBox12.Text = Me.TextBox11.Text
        If Len(Me.TextBox11.Text) = 0 Then Me.TextBox11.Text = Me.TextBox12.Text

        ' Both date boxes must pass IsDate. On failure both are cleared and the form is re-enabled
        ' before leaving, since CDate below would fail on them.
        If Len(Me.TextBox5.Text) + Len(Me.TextBox6.Text) > 0 Then
            If Not IsDate(Me.TextBox5.Text) Or Not IsDate(Me.TextBox6.Text) Then
                Me.Cursor = Cursors.Default
                MsgBox(strGlobalText(10, 60))
                Me.TextBox5.Text = ""
                Me.TextBox6.Text = ""

                Sperren_Freigeben(True)
                Exit Sub
            End If
        End If

        ' Builds the pattern filter only when a column is chosen and TextBox15 has text. CheckBox1
        ' inverts it: " not" goes before "like", and the label uses " <> " instead of " = ".
        Dim strErgA As String
        'Zusammengesetzte Selektion
        If Len(strSel1) > 0 And Len(Me.TextBox15.Text) > 0 Then
            strAuswahl13 = ""
            strPfeil = " = "
            If Me.CheckBox1.CheckState = CheckState.Checked Then
                strAuswahl13 = " not"
                strPfeil = " <> "
            End If
            ' A non-empty result from HoleSuchStringJoker becomes the whole condition. Otherwise a
            ' like comparison is built from TextBox15 passed through ErsetzeZeichen with "*" and
            ' "%", with single quotes doubled so the text stays inside the SQL literal.
            If HoleSuchStringJoker(Me.TextBox15.Text, strSel1, strAuswahl13) <> "" Then
                strSQLRest3 = HoleSuchStringJoker(Me.TextBox15.Text, strSel1, strAuswahl13)
                strSQLAuswahlSel = " where " & strSQLRest3
                strAuswahlText(3) = strAuswahlText(3) & Me.ComboBox5.Text & strPfeil & Me.TextBox15.Text & ", "
            Else
                strSQLAuswahlSel = " where " & strSel1 & strAuswahl13 & " like '" & Replace(ErsetzeZeichen(Me.TextBox15.Text, "*", "%"), "'", "''") & "'"
                strAuswahlText(3) = strAuswahlText(3) & Me.ComboBox5.Text & strPfeil & Me.TextBox15.Text & ", "
            End If
        End If
        'Einzeln zusammengesetzt
        If Len(Me.TextBox9.Text) > 0 Then
            ' Each later filter starts the clause with " where " when it is still empty and
            ' otherwise appends with " and ", so the four filters can be combined in any mix. A
            ' non-empty HoleSuchString result replaces the plain range.
            If HoleSuchString(Me.TextBox9.Text, "Filiale", "'") <> "" Then        'der ' und das zweite ' wird in holesauchstring ergänzt
                strErgA = HoleSuchString(Me.TextBox9.Text, "Filiale", "'")
                If Len(strSQLAuswahlSel) = 0 Then
                    strSQLAuswahlSel = strSQLAuswahlSel & " where " & strErgA
                Else
                    strSQLAuswahlSel = strSQLAuswahlSel & " and " & strErgA
                End If
                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(10, 80) & " " & Me.TextBox9.Text & ", "
            Else
                If Len(strSQLAuswahlSel) = 0 Then
                    ' Filiale is compared as a quoted string, so the range follows text order:
                    ' '100' sorts before '20'.
                    strSQLAuswahlSel = strSQLAuswahlSel & " where Filiale >= '" & Replace(Me.TextBox9.Text, "'", "''") & "' and Filiale <= '" & Replace(Me.TextBox8.Text, "'", "''") & "'"
                Else
                    strSQLAuswahlSel = strSQLAuswahlSel & " and Filiale >= '" & Replace(Me.TextBox9.Text, "'", "''") & "' and Filiale <= '" & Replace(Me.TextBox8.Text, "'", "''") & "'"
                End If
                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(10, 62) & " " & Me.TextBox9.Text & " " & strGlobalText(10, 63) & " " & Me.TextBox8.Text & ", "
            End If
        End If
        If Len(Me.TextBox12.Text) > 0 Then
            If HoleSuchString(Me.TextBox12.Text, "kasse", "") <> "" Then       'der ' und das zweite ' wird in holesauchstring ergänzt
                strErgA = HoleSuchString(Me.TextBox12.Text, "kasse", "")
                If Len(strSQLAuswahlSel) = 0 Then
                    strSQLAuswahlSel = strSQLAuswahlSel & " where " & strErgA
                Else
                    strSQLAuswahlSel = strSQLAuswahlSel & " and " & strErgA
                End If
                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(10, 79) & " " & Me.TextBox12.Text & ", "
            Else
                If Len(strSQLAuswahlSel) = 0 Then
                    ' The register range goes through Val, so non-numeric text becomes 0 and
                    ' "12abc" becomes 12; no quoting is needed.
                    strSQLAuswahlSel = strSQLAuswahlSel & " where kasse >= " & Val(Me.TextBox12.Text) & " and kasse <= " & Val(Me.TextBox11.Text)
                Else
                    strSQLAuswahlSel = strSQLAuswahlSel & " and kasse >= " & Val(Me.TextBox12.Text) & " and kasse <= " & Val(Me.TextBox11.Text)
                End If
                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(10, 64) & " " & Me.TextBox12.Text & " " & strGlobalText(10, 65) & " " & Me.TextBox11.Text & ", "
            End If
        End If

        If Len(Me.TextBox5.Text) > 0 Then
            If HoleSuchString(Me.TextBox5.Text, "datum", "") <> "" Then         'der ' und das zweite ' wird in holesauchstring ergänzt
                strErgA = HoleSuchString(Me.TextBox5.Text, "datum", "")
                If Len(strSQLAuswahlSel) = 0 Then
                    strSQLAuswahlSel = strSQLAuswahlSel & " where " & strErgA
                Else
                    strSQLAuswahlSel = strSQLAuswahlSel & " and " & strErgA
                End If
                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(10, 81) & " " & Me.TextBox5.Text & ", "
            Else
                If Len(strSQLAuswahlSel) = 0 Then
                    ' TextBox6 is the lower date bound and TextBox5 the upper one. Both are
                    ' formatted for SQL by strSQLDatum after CDate, which the IsDate check above
                    ' makes possible.
                    strSQLAuswahlSel = " where datum >= " & strSQLDatum(CDate(Me.TextBox6.Text)) & _
                        " and datum <= " & strSQLDatum(CDate(Me.TextBox5.Text))
                Else
                    strSQLAuswahlSel = strSQLAuswahlSel & _
                        " and datum >= " & strSQLDatum(CDate(Me.TextBox6.Text)) & _
                        " and datum <= " & strSQLDatum(CDate(Me.TextBox5.Text))
                End If

                strAuswahlText(3) = strAuswahlText(3) & strGlobalText(10, 66) & " " & Me.TextBox6.Text & " " & strGlobalText(10, 67) & " " & Me.TextBox5.Text & ", "
            End If

        End If

        ' Removes the trailing ", " from the collected parts and adds the label prefix.
        If Len(strAuswahlText(3)) > 0 Then
            strAuswahlText(3) = strGlobalText(10, 61) & " " & Mid(strAuswahlText(3), 1, Len(strAuswahlText(3)) - 2)
        End If

        ' strAuswahlText(5) joins parts 1 to 4 with " / " and then drops the last three
        ' characters. Example: only parts 1 and 3 set gives "P1 / P3".
        strAuswahlText(5) = ""
        For iFor As Integer = 1 To 4
            If Len(strAuswahlText(iFor)) > 0 Then strAuswahlText(5) = strAuswahlText(5) & strAuswahlText(iFor) & " / "
        Next
        If Len(strAuswahlText(5)) > 0 Then strAuswahlText(5) = Mid(strAuswahlText(5), 1, Len(strAuswahlText(5)) - 3)

        ' strErgX keeps the where clause as built from the controls; the confirmation check below
        ' looks at this copy.
        Dim strErgX, strErgX3 As String
        'Auswahlbeschriftung noch ergänzen:
        strErgX = strSQLAuswahlSel
        If Len(strErgX3) > 0 Then
            If Len(strSQLAuswahlSel) = 0 Then
                strSQLAuswahlSel = " where " & strErgX3
            Else
                strSQLAuswahlSel = strSQLAuswahlSel & " and " & strErgX3
            End If
        End If
        'GruppierungAuswahl
        strGryppiert = ""

        ' iZaehler is still 0 here; it is counted up only while the select list is built.
        iGrafStart = iZaehler                   'Für Grafikauswertung

        If Len(strGryppiert) > 2 Then
            strGryppiert = Mid(strGryppiert, 1, Len(strGryppiert) - 2)

        End If

        strSQLAuswahl2 = ""
        strSQLAuswahl3 = ""
        ' strGryppiert, strSQLAuswahl2 and strSQLAuswahl3 are all empty at this point, so the
        ' plain row listing is built. The grouped select with sums is reached only when one of
        ' them is filled.
        If Len(strGryppiert & strSQLAuswahl2 & strSQLAuswahl3) = 0 Then


            strSQLAuswahl = "select "
            ' Adds GAuswahl rows 2 to 22 with a trailing ", " and then row 23 without one.
            ' iZaehler ends at 22, and strAll gets the captions in the same order, separated by
            ' ";", for the header loop below.
            For iAuswahl1 As Integer = 2 To iAnzahlArtikel - 1
                Dim iSpalte As Integer = iAuswahl1
                strSQLAuswahl = strSQLAuswahl & GAuswahl(iSpalte, 3) & ", "
                iZaehler = iZaehler + 1
                strAll += GAuswahl(iSpalte, 1) & ";"
            Next
            'Letztes Element der Überschriften
            strSQLAuswahl = strSQLAuswahl & GAuswahl(iAnzahlArtikel, 3)
            iZaehler = iZaehler + 1
            strAll += GAuswahl(iAnzahlArtikel, 1) & ";"

            strSQLAuswahl = strSQLAuswahl & " from WEWA" & strSQLAuswahlSel
            bEinzelbuchungen = True
        Else
            ' Grouped form: sums BarBetrag and UNBarBetrag under localized aliases. Those aliases
            ' are the column names that the formatting below looks up.
            strSQLAuswahl = strSQLAuswahl2 & "select " & strGryppiert & ", sum(BarBetrag) AS " & strGlobalText(7, 73) & ", sum(UNBarBetrag) AS  " & strGlobalText(7, 74) & " from WEWA " & strSQLAuswahlSel & " group by " & strGryppiert & strSQLAuswahl3

            bEinzelbuchungen = False
        End If

        Dim AbfrageWollen As Boolean = False
        'aufpassen! Wenn es eine Grafikauswahl gibt, aussetzen und sofort zeichnen.
        If InStr(strErgX, " where ", CompareMethod.Text) = 0 And InStr(strSQLAuswahl, " group by ", CompareMethod.Text) = 0 Then
            AbfrageWollen = True
        End If


        If AbfrageWollen Then
            strSQLAuswahl5 = " "
            Me.Cursor = Cursors.Default
            If MsgBox(strGlobalText(10, 69) & strSQLAuswahl5 & strGlobalText(10, 70), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) <> MsgBoxResult.Yes Then
                Sperren_Freigeben(True)
                Exit Sub
            End If
            Me.Cursor = Cursors.WaitCursor
        End If

        ' When G_DOEVENTS_AKTIV is set, pending window messages are processed before the status
        ' text is set and the query starts.
        If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        StatusBar1.Text = strGlobalText(10, 71)

        ' The data collector gets the database, table, SQL text and the grid as its display
        ' object. After Verbinden, bDatFehler is checked before the grid is touched.
        Dim DBFnct As New Datenzugriff.DatenSammler

        DBFnct.Datenbank = strHauptdatenbank
        DBFnct.Tabelle = "WEWA"

        DBFnct.SQLVerbindung = strSQLAuswahl
        DBFnct.AnzeigeObj = Me.C1TrueDBGrid1

        DBFnct.Verbinden()

        ' On an error the grid's fields and rows are cleared, so no columns from an earlier run
        ' stay on screen with the new labels.
        If DBFnct.bDatFehler Then
            Me.Cursor = Cursors.Default
            StatusBar1.Text = ""

            Sperren_Freigeben(True)
            Me.C1TrueDBGrid1.ClearFields()
            Me.C1TrueDBGrid1.Splits(0).Rows.Clear()
            Exit Sub
        End If

        Dim gCount, gSpCount As Integer

        gCount = Me.C1TrueDBGrid1.Columns.Count

        ' Gives the first iZaehler columns the captions from strAll by position (column index 0
        ' gets entry 1, which is GAuswahl(2, 1)). Every column is left-aligned and auto-sized;
        ' numeric columns are re-aligned right further down.
        For igC As Integer = 1 To gCount
            'Erst die überschriften einsetzen
            If igC <= iZaehler Then
                Me.C1TrueDBGrid1.Columns(igC - 1).Caption = HoleEintrag(strAll, igC, ";")
            End If
            Me.C1TrueDBGrid1.Splits(0).DisplayColumns(igC - 1).Style.HorizontalAlignment = AlignHorzEnum.Near
            Me.C1TrueDBGrid1.Splits(0).DisplayColumns(igC - 1).AutoSize()
        Next

        ' The captions of GAuswahl rows 10, 12, 13 and 16 name the columns to format.
        ' iFormatAnzahl = 4 formats all four; iSummenAnzahl = 1 gives only the first a footer sum.
        sSumme(1) = GAuswahl(10, 1)
        sSumme(2) = GAuswahl(12, 1)
        sSumme(3) = GAuswahl(13, 1)
        sSumme(4) = GAuswahl(16, 1)
        Dim iFormatAnzahl As Integer = 4
        Dim iSummenAnzahl As Integer = 1

        'Spaltenausrichtungen setzen

        Dim iSFor As Integer
        ' Columns are looked up by caption. If one is missing, the lookup throws and the empty
        ' Catch skips the rest of this formatting, while the query result stays shown.
        Try

            If bEinzelbuchungen = False Then
                Me.C1TrueDBGrid1.Columns(strGlobalText(7, 73)).NumberFormat = "Standard"
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(7, 73)).Style.HorizontalAlignment = AlignHorzEnum.Far

                Me.C1TrueDBGrid1.Columns(strGlobalText(7, 74)).NumberFormat = "Standard"
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(7, 74)).Style.HorizontalAlignment = AlignHorzEnum.Far

                Me.C1TrueDBGrid1.Columns(strGlobalText(7, 75)).NumberFormat = "Standard"
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(7, 75)).Style.HorizontalAlignment = AlignHorzEnum.Far

            Else
                For iSFor = 1 To iFormatAnzahl
                    Me.C1TrueDBGrid1.Columns(sSumme(iSFor)).NumberFormat = "Standard"
                    Me.C1TrueDBGrid1.Splits(0).DisplayColumns(sSumme(iSFor)).Style.HorizontalAlignment = AlignHorzEnum.Far

                Next
            End If
        Catch ex As Exception

        End Try


        ' Footers are turned on for every run. Column 0 carries the footer label, and the sums go
        ' into the footers of the summed columns.
        Me.C1TrueDBGrid1.ColumnFooters = True
        Me.C1TrueDBGrid1.Columns(0).FooterText = strGlobalText(10, 72)

        Dim iSpFor As Integer

        'Summe bilden
        If bEinzelbuchungen = False Then
            ' Grouped result: every column past the first iZaehler gets the total of its numeric
            ' cells over all rows of split 0.
            For igC As Integer = 1 To Me.C1TrueDBGrid1.Columns.Count
                If igC > iZaehler Then
                    Dim Summ As Double = 0
                    For gSpCount = 0 To Me.C1TrueDBGrid1.Splits(0).Rows.Count - 1
                        ' IsNumeric skips empty and text cells. Example: 1.5, empty and 2 add up
                        ' to 3.5, shown as "3.50", and 1234.5 is shown as "1,234.50" under a
                        ' culture that uses a comma for thousands.
                        If IsNumeric(Me.C1TrueDBGrid1.Columns(igC - 1).CellValue(gSpCount)) Then
                            Summ = Summ + CDbl(Me.C1TrueDBGrid1.Columns(igC - 1).CellValue(gSpCount))
                        End If
                    Next
                    Me.C1TrueDBGrid1.Columns(igC - 1).FooterText = Format(Summ, "#,0.00")

                    Me.C1TrueDBGrid1.Splits(0).DisplayColumns(igC - 1).FooterStyle.HorizontalAlignment = AlignHorzEnum.Far
                    Me.C1TrueDBGrid1.Splits(0).DisplayColumns(igC - 1).FooterStyle.WrapText = True

                End If
            Next
        Else
            Dim iSuFor As Integer
            For iSuFor = 1 To iSummenAnzahl
                Dim Summ As Double = 0
                For gSpCount = 0 To Me.C1TrueDBGrid1.Splits(0).Rows.Count - 1
                    ' Row listing: the same summation, but only over the columns named in sSumme,
                    ' up to iSummenAnzahl.
                    If IsNumeric(Me.C1TrueDBGrid1.Columns(sSumme(iSuFor)).CellValue(gSpCount)) Then
                        Summ = Summ + CDbl(Me.C1TrueDBGrid1.Columns(sSumme(iSuFor)).CellValue(gSpCount))
                    End If
                Next
                Me.C1TrueDBGrid1.Columns(sSumme(iSuFor)).FooterText = Format(Summ, "#,0.00")

                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(sSumme(iSuFor)).FooterStyle.HorizontalAlignment = AlignHorzEnum.Far
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(sSumme(iSuFor)).FooterStyle.WrapText = True
            Next
        End If

        'Spalten die Datumformat brauchen
        Try
            ' Each name must exist as a column. The first one missing ends the block, so the later
            ' formats, including the alignment of the strGlobalText(10, 38) column, are not
            ' applied.
            Me.C1TrueDBGrid1.Columns("Datum").NumberFormat = "Short Date"
            Me.C1TrueDBGrid1.Columns("Haltbarkeitsdatum").NumberFormat = "Short Date"
            Me.C1TrueDBGrid1.Columns("Erfassungsdatum").NumberFormat = "Short Date"

            Me.C1TrueDBGrid1.Columns("Uhrzeit").NumberFormat = "Long Time"
            If bEinzelbuchungen Then
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(10, 38)).Style.HorizontalAlignment = AlignHorzEnum.Far
                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(10, 38)).HeadingStyle.HorizontalAlignment = AlignHorzEnum.Far
            End If
        Catch ex As Exception
            'kein Problem
        End Try

        'Anzahl und Menge Spalten für Formatierung ausrichten und formatieren

        If bEinzelbuchungen = False Then
            ' Grouped result: columns after position iZaehler + 2 get "Standard" format and right
            ' alignment, and each column is auto-sized again after the format change.
            For iSpFor = 1 To Me.C1TrueDBGrid1.Columns.Count
                If iSpFor > iZaehler + 2 Then
                    Me.C1TrueDBGrid1.Columns(iSpFor - 1).NumberFormat = "Standard"
                    Me.C1TrueDBGrid1.Splits(0).DisplayColumns(iSpFor - 1).Style.HorizontalAlignment = AlignHorzEnum.Far

                End If

                Me.C1TrueDBGrid1.Splits(0).DisplayColumns(iSpFor - 1).AutoSize()

            Next
        End If

        Me.Cursor = Cursors.Default
        StatusBar1.Text = ""

        ' Normal end of the run; the form is re-enabled after all grid changes are done.
        Sperren_Freigeben(True)

    End Sub

    ''' <summary>
    ''' Loads strSQLAuswahl into table strTabelle of objDSet1 through DatenFuellen with mode 1 and
    ''' binds the grid to it. Returns True only when DatenFuellen reported success. FilterActive is
    ''' set inside a Try, so a grid that rejects it still counts as filled.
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
    ''' Takes an Object and converts it to Boolean. Setting Enabled on the form also blocks input to
    ''' all of its child controls.
    ''' </summary>
    Public Sub Sperren_Freigeben(ByVal bwas As Object)
        Dim bFre As Boolean

        bFre = bwas

        Me.Enabled = bFre

    End Sub

    Private Sub C1TrueDBGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.Click
    End Sub

    ''' <summary>
    ''' Loads the ComboBox6 slot into the controls. Slot 0 resets them to their defaults.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        GKonfigInOut("in", Me.ComboBox6.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Saves the controls to the ComboBox6 slot. Slot 0 writes nothing.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        GKonfigInOut("out", Me.ComboBox6.SelectedIndex)
    End Sub

    ''' <summary>
    ''' Reads or writes GKonfigN.ini in strVorlagenVerzeichnis as lines of the form "key=value". Any
    ''' strWas that begins with "in" reads the file: "in" fills the controls, and "intxt" only picks
    ''' up the label under key 14. Any other value writes the file.
    ''' </summary>
    Public Sub GKonfigInOut(ByVal strWas As String, ByVal iAuswahl As Integer)
        Dim strFilename, strWert As String
        Dim strrRead As StreamReader
        Dim strrWrite As StreamWriter
        Dim objFStream As FileStream
        Dim iZ As Integer
        Dim strText As String
        strFilename = "GKonfig" & Trim(Str(iAuswahl)) & ".ini"

        If Mid(strWas, 1, 2) = "in" Then
            ' Slot 0 never touches a file on load; it clears the texts, selects the first column
            ' and unchecks the negation.
            If strWas = "in" And iAuswahl = 0 Then
                '--> Werte auf Default setzen
                Me.ComboBox5.SelectedIndex = 0
                Me.TextBox6.Text = ""
                Me.TextBox5.Text = ""
                Me.TextBox9.Text = ""
                Me.TextBox8.Text = ""
                Me.TextBox12.Text = ""
                Me.TextBox11.Text = ""
                Me.TextBox15.Text = ""
                Me.CheckBox1.CheckState = CheckState.Unchecked
                Exit Sub
            End If
            Try
                ' A missing or unreadable file leaves the controls unchanged without a message.
                objFStream = File.OpenRead(strVorlagenVerzeichnis & strFilename)
            Catch ex As Exception
                Exit Sub
            End Try
            ' Encoding.Default is used for both reading and writing, so the stored labels and
            ' texts come back with the same characters.
            strrRead = New StreamReader(objFStream, System.Text.Encoding.Default)
            strWert = strrRead.ReadLine()
            Do Until strWert Is Nothing
                If Len(strWert) > 0 Then
                    ' The key is the number before the first "=", and the value is everything
                    ' after that "=", so a value may itself contain "=".
                    iZ = CInt(Mid(strWert, 1, InStr(1, strWert, "=", CompareMethod.Text) - 1))
                    If strWas = "in" Then
                        ' Keys 1 to 4 and 19 are read but have no action. Keys 13 and 15 to 17
                        ' fall through the Select without a match.
                        Select Case iZ
                            Case 1
                            Case 2
                            Case 3
                            Case 4
                            Case 19
                            Case 5
                                Me.ComboBox5.SelectedIndex = Mid(strWert, InStr(1, strWert, "=") + 1)
                            Case 6
                                Me.TextBox6.Text = Mid(strWert, InStr(1, strWert, "=") + 1)
                            Case 7
                                Me.TextBox5.Text = Mid(strWert, InStr(1, strWert, "=") + 1)
                            Case 8
                                Me.TextBox9.Text = Mid(strWert, InStr(1, strWert, "=") + 1)
                            Case 9
                                Me.TextBox8.Text = Mid(strWert, InStr(1, strWert, "=") + 1)
                            Case 10
                                Me.TextBox12.Text = Mid(strWert, InStr(1, strWert, "=") + 1)

                            Case 11
                                Me.TextBox11.Text = Mid(strWert, InStr(1, strWert, "=") + 1)
                            Case 12
                                Me.TextBox15.Text = Mid(strWert, InStr(1, strWert, "=") + 1)
                            Case 18
                                ' The check state is stored as its integer value (0 unchecked, 1
                                ' checked) and converted back here.
                                Me.CheckBox1.CheckState = CType(Mid(strWert, InStr(1, strWert, "=") + 1), Integer)
                        End Select
                    Else
                        If iZ = 14 Then
                            GSaveText(iAuswahl) = Mid(strWert, InStr(1, strWert, "=") + 1)
                        End If
                    End If
                End If
                strWert = strrRead.ReadLine()
            Loop
            strrRead.Close()
            strrRead = Nothing
            ' The reader is closed here, which also closes the underlying file stream.
            objFStream = Nothing
        Else
            ' FileMode.Create overwrites an existing file of the same slot, so every save replaces
            ' the whole key list.
            If iAuswahl > 0 Then
                'schreiben
                objFStream = New FileStream(strVorlagenVerzeichnis & strFilename, FileMode.Create)

                strrWrite = New StreamWriter(objFStream, System.Text.Encoding.Default)

                strrWrite.WriteLine("1=" & CStr(Me.ComboBox1.SelectedIndex))
                strrWrite.WriteLine("2=" & CStr(Me.ComboBox2.SelectedIndex))
                strrWrite.WriteLine("3=" & CStr(Me.ComboBox3.SelectedIndex))
                strrWrite.WriteLine("4=" & CStr(Me.ComboBox4.SelectedIndex))
                strrWrite.WriteLine("5=" & CStr(Me.ComboBox5.SelectedIndex))
                strrWrite.WriteLine("6=" & Me.TextBox6.Text)
                strrWrite.WriteLine("7=" & Me.TextBox5.Text)
                strrWrite.WriteLine("8=" & Me.TextBox9.Text)
                strrWrite.WriteLine("9=" & Me.TextBox8.Text)
                strrWrite.WriteLine("10=" & Me.TextBox12.Text)
                strrWrite.WriteLine("11=" & Me.TextBox11.Text)
                strrWrite.WriteLine("12=" & Me.TextBox15.Text)
                strrWrite.WriteLine("13=" & Me.ComboBox7.SelectedIndex)

                ' Key 14 is written only when TextBox1 has text. The new label then also goes into
                ' GSaveText and ComboBox6 at once, and TextBox1 is cleared. Text of only spaces is
                ' saved as it is but is listed as "Konfig. n".
                If Len(Me.TextBox1.Text) > 0 Then
                    strrWrite.WriteLine("14=" & Me.TextBox1.Text)

                    strText = Me.TextBox1.Text

                    If Len(Trim(strText)) = 0 Then
                        strText = "Konfig. " & Trim(Str(iAuswahl))
                    End If

                    GSaveText(iAuswahl) = strText
                    Me.ComboBox6.Items(iAuswahl) = strText
                    Me.TextBox1.Text = ""
                End If
                strrWrite.WriteLine("15=" & Me.ComboBox8.SelectedIndex)
                strrWrite.WriteLine("16=" & Me.ComboBox9.SelectedIndex)
                strrWrite.WriteLine("17=" & Me.ComboBox10.SelectedIndex)
                strrWrite.WriteLine("18=" & CType(Me.CheckBox1.CheckState, Integer))
                strrWrite.WriteLine("19=" & Me.ComboBox11.SelectedIndex)

                strrWrite.Close()
                strrWrite = Nothing
                objFStream = Nothing
            End If
        End If
    End Sub

    ''' <summary>
    ''' iKalStart2, set by the double-click handlers, decides which box receives the picked date.
    ''' After the first date, focus moves on to the second date box, and after that to the branch
    ''' box.
    ''' </summary>
    Private Sub MonthCalendar1_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        KalDatum = Me.MonthCalendar1.SelectionStart
        Me.MonthCalendar1.Visible = False
        If iKalStart2 = 1 Then
            Me.TextBox6.Text = CStr(KalDatum)
            Me.TextBox5.Focus()
        ElseIf iKalStart2 = 2 Then
            Me.TextBox5.Text = CStr(KalDatum)
            Me.TextBox9.Focus()
        End If

    End Sub

    ''' <summary>
    ''' Double-click toggles the calendar and marks TextBox6, the lower date bound, as its target.
    ''' </summary>
    Private Sub TextBox6_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick
        Dim bKal As Boolean = True
        If Me.MonthCalendar1.Visible Then bKal = False
        Me.MonthCalendar1.Visible = bKal

        iKalStart2 = 1

    End Sub

    ''' <summary>
    ''' Same toggle as for TextBox6, with TextBox5, the upper date bound, as the target.
    ''' </summary>
    Private Sub TextBox5_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick
        Dim bKal As Boolean = True
        If Me.MonthCalendar1.Visible Then bKal = False
        Me.MonthCalendar1.Visible = bKal
        iKalStart2 = 2

    End Sub

    Public Sub TextBox_FormN2(ByVal f As FormN2)

        'Aufgeteilt in eigene Sub wegen Library-Konvertierung
        f.Label1.Text = strGlobalText(10, 2)
        ' All captions come from strGlobalText group 10, so changing the language means changing
        ' that table, not this code.
        f.Label2.Text = strGlobalText(10, 3)
        f.Label10.Text = strGlobalText(10, 4)
        f.Label3.Text = strGlobalText(10, 5)

        f.Label9.Text = strGlobalText(10, 6)
        f.Label8.Text = strGlobalText(10, 7)

        f.Button9.Text = strGlobalText(10, 9)
        f.Button8.Text = strGlobalText(10, 10)
        f.Button4.Text = strGlobalText(10, 11)

        'Menüs
        f.MHilfeToolStripMenuItem.Text = strGlobalText(10, 20)
        f.MHilfeToolStripMenuItem.ToolTipText = strGlobalText(10, 21)

        f.ExportToolStripMenuItem.Text = strGlobalText(10, 14)
        f.ExportToolStripMenuItem.ToolTipText = strGlobalText(10, 15)
        f.DruckenToolStripMenuItem.Text = strGlobalText(10, 16)
        f.DruckenToolStripMenuItem.ToolTipText = strGlobalText(10, 17)

        f.MToolStripMenuItem.Text = strGlobalText(10, 18)
        f.MToolStripMenuItem.ToolTipText = strGlobalText(10, 19)
        f.MSchliessenToolStripMenuItem.Text = strGlobalText(10, 12)
        f.MSchliessenToolStripMenuItem.ToolTipText = strGlobalText(10, 13)

        f.ToolsToolStripMenuItem.Text = strGlobalText(10, 115)

    End Sub

    ''' <summary>
    ''' Keeps Panel2 at the right edge and the grid to its left, both under MenuStrip1. Example:
    ''' form width 1200, panel width 246 and margin 20 give Panel2.Left = 934 and a grid width of
    ''' 934. With the panel hidden (width 0), the grid takes the width less the margin.
    ''' </summary>
    Public Sub FormSizing(ByVal F As FormN2)
        F.SuspendLayout()
        F.Panel2.Left = F.Width - F.Panel2.Width - G_iAUSWERTUNGSPOSHORIZ
        F.C1TrueDBGrid1.Width = F.Width - F.Panel2.Width - G_iAUSWERTUNGSPOSHORIZ
        F.C1TrueDBGrid1.Top = F.MenuStrip1.Height
        F.Panel2.Top = F.MenuStrip1.Height

        ' The grid height leaves room for the menu, the status bar and the vertical margin.
        F.C1TrueDBGrid1.Height = F.Height - F.StatusBar1.Height - F.MenuStrip1.Height - G_iAUSWERTUNGSPOSVERT

        F.ResumeLayout()
    End Sub

    Private Sub FormN2_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        FormSizing(Me)
    End Sub

    Private Sub TextBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
        ' Each check result is kept in strTextFeldEingabePruefungsErg. Date boxes are checked as
        ' "Datum" and register boxes as "iZahl".
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(Me.TextBox6, "Datum")
    End Sub

    Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(Me.TextBox5, "Datum")
    End Sub

    Private Sub TextBox12_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(Me.TextBox12, "iZahl")

    End Sub

    Private Sub TextBox11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(Me.TextBox11, "iZahl")
    End Sub

    Private Sub C1TrueDBGrid1_FilterChange(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.FilterChange
        ' The footer sums were computed over all rows when the query ran, so they are hidden once
        ' a grid filter changes the visible rows.
        Me.C1TrueDBGrid1.ColumnFooters = False
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        Me.GExport()
    End Sub

    Private Sub DruckenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckenToolStripMenuItem.Click
        GDruck()
    End Sub

    Private Sub MHilfeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MHilfeToolStripMenuItem.Click
        HilfeAnzeigen(Me, "Lagerprotokoll anzeigen", 3)
    End Sub

    Private Sub MToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MToolStripMenuItem.Click
        ' Same panel toggle as toolbar tag 4; the width of 246 must match there.
        If Me.Panel2.Width > 0 Then
            Me.Panel2.Width = 0
            Me.Panel2.Enabled = False
        Else
            Me.Panel2.Width = 246
            Me.Panel2.Enabled = True
        End If
    End Sub

    Private Sub MSchliessenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSchliessenToolStripMenuItem.Click
        GClose()
    End Sub

    Private Sub ToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolsToolStripMenuItem.Click

    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        ' Shows the operator the checkbox stands for: "<>" when the pattern filter in
        ' Button4_Click is negated with " not", and "=" otherwise.
        If Me.CheckBox1.Checked Then
            Me.CheckBox1.Text = "<>"
            Me.CheckBox1.ForeColor = Color.Blue
        Else
            Me.CheckBox1.Text = "="
            Me.CheckBox1.ForeColor = Color.Black
        End If
    End Sub
End Class
