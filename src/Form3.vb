' A stock query window built on the table Bestand, shown in a C1 TrueDBGrid. Form3_Load fills the
' selection combos from the shared BAuswahl table, which FuelleAuswahl populates. Button4_Click
' reads those combos and the range text boxes, builds a flat, grouped or TRANSFORM/PIVOT SQL
' statement, and hands it to a Datenzugriff.DatenSammler that loads the grid. It then captions and
' formats the columns and writes the footer totals. Export, print and clipboard copy act on
' whatever that query left in the grid. BKonfigInOut saves and restores all filter controls in up
' to ten numbered ini files.
Option Compare Text

Imports System.IO 'Zum Dateihandling
Imports System.Data
Imports System.Data.OleDb
Imports System.Management
Imports System.Drawing.Printing
Imports C1.Win.C1TrueDBGrid

Public Class Form3
#Region "Variablen-Deklarationen"
    ''' <summary>
    ''' Declared without an As clause, so the field is typed Object.
    ''' </summary>
    Public objDSammel
#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
    End Sub

    ''' <summary>
    ''' The BAuswahl lookups below only work after FuelleAuswahl has filled that shared table, so it
    ''' must run before any combo is populated.
    ''' </summary>
    Private Sub Form3_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Makes the grid read-only, because it only shows query results.
        C1TrueDBGrid1.AllowAddNew = False
        C1TrueDBGrid1.AllowDelete = False
        C1TrueDBGrid1.AllowUpdate = False
        C1TrueDBGrid1.AllowUpdateOnBlur = False
        TextBox_Form3(Me)


        SizeForms(Me)

        ' The single context-menu entry is wired to ContextMenu1_Click, which copies the selected
        ' grid cells as tab-separated text.
        ContextMenu1.MenuItems.Add(strGlobalText(5, 1), AddressOf ContextMenu1_Click)
        Cursor = Cursors.WaitCursor
        Text = strZAMTitel & strProdVers & " - " & strGlobalText(2, 1)
        WindowState = FormWindowState.Maximized

        FuelleAuswahl()

        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox8.Items.Clear()
        ComboBox9.Items.Clear()
        ComboBox10.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox7.Items.Clear()
        ComboBox11.Items.Clear()



        ' Rows 1 to 7 of BAuswahl supply the captions (column 1) for eight combos in the same
        ' order. In Button4_Click, SelectedIndex + 1 maps back to the BAuswahl row. For example,
        ' index 2 reads row 3, and column 3 of that row gives the SQL field.
        For I As Integer = 1 To 7
            ComboBox1.Items.Add(BAuswahl.GetValue(I, 1))
            ComboBox2.Items.Add(BAuswahl.GetValue(I, 1))
            ComboBox3.Items.Add(BAuswahl.GetValue(I, 1))
            ComboBox8.Items.Add(BAuswahl.GetValue(I, 1))
            ComboBox9.Items.Add(BAuswahl.GetValue(I, 1))
            ComboBox10.Items.Add(BAuswahl.GetValue(I, 1))
            ComboBox4.Items.Add(BAuswahl.GetValue(I, 1))
            ComboBox5.Items.Add(BAuswahl.GetValue(I, 1))
        Next I

        ' ComboBox7 gets one placeholder entry so that index 0 is valid when it is reset or
        ' restored from config key 13.
        ComboBox7.Items.Add("---")

        ' The order of these six entries must match the Select Case on ComboBox11.SelectedIndex in
        ' Button4_Click. Index 0 to 5 picks which column the crosstab TRANSFORM sums.
        ComboBox11.Items.Add(strGlobalText(2, 46))
        ComboBox11.Items.Add(strGlobalText(2, 47))
        ComboBox11.Items.Add(strGlobalText(2, 48))
        ComboBox11.Items.Add(strGlobalText(2, 49))
        ComboBox11.Items.Add(strGlobalText(2, 50))
        ComboBox11.Items.Add(strGlobalText(2, 51))

        ' Index 0 is BAuswahl row 1. Button4_Click only lists a combo in its description text when
        ' its index is above 0.
        ComboBox1.SelectedIndex = 0
        ComboBox2.SelectedIndex = 0
        ComboBox3.SelectedIndex = 0
        ComboBox4.SelectedIndex = 0
        ComboBox5.SelectedIndex = 0
        ComboBox7.SelectedIndex = 0
        ComboBox8.SelectedIndex = 0
        ComboBox9.SelectedIndex = 0
        ComboBox10.SelectedIndex = 0
        ComboBox11.SelectedIndex = 0

        ' Entry 0 is blank, so list position i (1 to 10) equals the number of the BKonfig<i>.ini
        ' file that Button8 and Button9 save or load.
        ComboBox6.Items.Clear()
        ComboBox6.Items.Add("")
        For i As Integer = 1 To 10
            ' "intxt" starts with "in" but is not "in", so BKonfigInOut only reads the stored name
            ' (key 14) into BSaveText(i) and leaves the controls alone.
            BKonfigInOut("intxt", i)
            ' A missing file or an empty name falls back to a generated label, for example
            ' "Konfig. 4" for i = 4.
            If Len(Trim(BSaveText(i))) = 0 Then
                ComboBox6.Items.Add("Konfig. " & Trim(Str(i)))
            Else
                ComboBox6.Items.Add(BSaveText(i))
            End If
        Next

        Cursor = Cursors.Default

    End Sub

    Private Sub BClose()
        Close()
    End Sub

    ''' <summary>
    ''' Exports the grid currently on screen. It needs at least one row, and strBestExport is the
    ''' target path. bExportArt chooses between the shared GridExport routine and the grid's own
    ''' delimited export using strExportTrennzeichen.
    ''' </summary>
    Private Sub BExport()
        If C1TrueDBGrid1.Splits(0).Rows.Count = 0 Then
            MsgBox(strGlobalText(2, 52))
            Exit Sub
        End If

        StatusBar1.Text = strGlobalText(2, 53)
        Me.Cursor = Cursors.WaitCursor

        ' Paired with ResumeLayout after both export branches.
        SuspendLayout()

        If bExportArt Then

            GridExport(C1TrueDBGrid1, strBestExport)
        Else
            Try

                ' Failures of the delimited export are only reported in a message box and are not
                ' passed to the caller.
                C1TrueDBGrid1.ExportToDelimitedFile(strBestExport, C1.Win.C1TrueDBGrid.RowSelectorEnum.AllRows, strExportTrennzeichen, "", "", True)

            Catch err As Exception
                MsgBox(strGlobalText(2, 54) & " " & err.Message)
            End Try

        End If

        ResumeLayout()
        StatusBar1.Text = ""
        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Both the Layout and SizeChanged events route to FormSizing, so the grid and Panel2 are
    ''' repositioned whenever the form changes.
    ''' </summary>
    Private Sub Form3_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        FormSizing(Me)
    End Sub

    ''' <summary>
    ''' Needs rows in the grid. When G_DRUCKEN_MIT_LuL is set, printing goes through LuLDrucken1
    ''' with objTMPDSet and the name "Bestand" and then returns. Otherwise the grid's PrintInfo and
    ''' its column count go to the shared Drucken routine, with 3 passed unchanged.
    ''' </summary>
    Private Sub BDruck()
        If C1TrueDBGrid1.Splits(0).Rows.Count = 0 Then
            MsgBox(strGlobalText(2, 55))

            Exit Sub
        End If

        If G_DRUCKEN_MIT_LuL Then
            LuLDrucken1(objTMPDSet, "Bestand")
            Exit Sub
        End If

        Drucken(C1TrueDBGrid1.PrintInfo, C1TrueDBGrid1.Columns.Count, 3)
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)

        ' Tag is an Object compared against integer cases, so each toolbar button's Tag must hold
        ' a value convertible to 1 to 6.
        Select Case e.Button.Tag
            Case 1 'schliessen
                BClose()
            Case 2 'export
                BExport()

            Case 3 'Drucken
                BDruck()

            Case 4 'Menüeanaus
                ' Same toggle as ToolStripMenuItem2_Click. A width of 0 hides the filter panel,
                ' and 246 restores it. FormSizing reads Panel2.Width, so the grid widens or
                ' narrows to match.
                If Panel2.Width > 0 Then
                    'vierte Spalte zu
                    Panel2.Width = 0
                    Panel2.Enabled = False
                Else
                    'vierte Spalte auf
                    Panel2.Width = 246
                    Panel2.Enabled = True
                End If
            Case 5
                HilfeAnzeigen(Me, "Bestände anzeigen", 3)
            Case 6
                ' Form9 is shown modally, so the status text stays visible while the dialog is
                ' open and is cleared only after it closes.
                Dim KPasswort As New Form9

                StatusBar1.Text = strGlobalText(2, 79)

                KPasswort.ShowDialog()

                StatusBar1.Text = ""
        End Select
    End Sub

    ''' <summary>
    ''' Builds a tab-separated block: one header line of the captions of the selected columns, then
    ''' one line per selected row. Every cell is followed by a tab and every line ends with CR LF.
    ''' For example, columns A and B with one row of 1 and 2 give "A\tB\t\r\n1\t2\t\r\n". With rows
    ''' but no selected columns, only empty lines result.
    ''' </summary>
    Protected Sub ContextMenu1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strClipboard As String = ""
        Dim Lesezeiger As Long
        Dim Spalte As C1.Win.C1TrueDBGrid.C1DataColumn

        If C1TrueDBGrid1.SelectedRows.Count > 0 Then

            For Each Spalte In C1TrueDBGrid1.SelectedCols
                strClipboard = strClipboard & Spalte.Caption & Chr(9)
            Next Spalte
            strClipboard = strClipboard & Chr(13) + Chr(10)


            ' SelectedRows yields row bookmarks, and CellText takes that bookmark to return the
            ' displayed text of the cell.
            For Each Lesezeiger In C1TrueDBGrid1.SelectedRows
                For Each Spalte In C1TrueDBGrid1.SelectedCols ' Diese Zeile und die nachfolgende baut den String zusammen
                    strClipboard = strClipboard & Spalte.CellText(Lesezeiger) & Chr(9)
                Next Spalte
                strClipboard = strClipboard & Chr(13) + Chr(10)  '  ... bis hier
            Next Lesezeiger


            ' With False, the text is not kept on the clipboard after the application exits.
            Clipboard.SetDataObject(strClipboard, False)
        Else
            MsgBox(strGlobalText(2, 56))
        End If
    End Sub


    ''' <summary>
    ''' Runs the query. It first checks demo mode and the database path and disables the form. It
    ''' then builds the WHERE clause from the search field, branch, register and date ranges, and
    ''' the GROUP BY from six combos. A crosstab is added when a split field is chosen. The
    ''' statement is loaded through DatenSammler, and the method then captions, formats and totals
    ''' the grid columns.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim strFilialNr1 As String
        Dim strKasse1 As String
        Dim strMitarb1 As String
        Dim strDatum1 As String
        Dim strAufteilung1 As String
        Dim strFiliale As String
        Dim strKasse As String
        Dim strMitarb As String
        Dim strAufteilung As String
        Dim strSQL_Select As String
        Dim strTemp As String
        Dim strFeld As String
        Dim iVorhanden As Integer
        Dim iFeldnummer As Integer
        Dim iMaxFelder2 As Integer
        Dim strTemp2 As String
        Dim strSQL2 As String
        Dim iii As Integer
        Dim strAufteilungF As String
        Dim strAufteilungA As String
        Dim TransAufteil As String
        Dim Zwei_TransAufteil As String
        Dim strAufteilung2 As String
        Dim bGruppAnderes As Boolean
        Dim iDatenbankNummer As Integer
        Dim istr As String
        Dim str As String
        Dim ist As Object
        Dim strAuswahlMitgegeben As String
        Dim bKeineGruppierung As Boolean
        Dim bGefunden As Boolean
        Dim iGesSpalten As Integer
        Dim zz As Integer
        Dim iEndeSpJahreszahl As Integer
        Dim iEndeSpMonatszahl As Integer
        Dim dblGesamtspaltenSumme As Double
        Dim byAnzJahre As Integer
        Dim iSuchePosi As Integer
        Dim iMNr As Integer
        Dim byAnzMonate As Integer
        Dim bAddPivot As Boolean
        Dim strAggreg As String
        Dim strPivot As String
        Dim iEndeSpaltenUeberschr As Integer
        Dim zc As Integer
        Dim zq As Integer
        Dim AnzahlSummeFelder As Integer
        Dim dblSummeSp As Double
        Dim iER As Integer
        Dim k As Object
        Dim bFrageObAbbruch As Boolean
        Dim bstr As String
        Dim Kreis_Gruppierung As String
        Dim Kreis_Aufteilung As String
        Dim CHD As Object

        Dim zzww As Integer
        Dim strSQLTabelle As String
        Dim lAnzahlZeilen As Long


        ' Demo installations cannot run queries.
        If bZAMDemo Then
            MsgBox(strGlobalText(5, 40))
            Exit Sub
        End If

        ' Without a main database path there is nothing to query.
        If Len(strHauptdatenbank) = 0 Then
            MsgBox(strGlobalText(2, 57))
            Exit Sub
        End If

        ' Disables the whole form during the query. Each later Exit Sub and the normal end call
        ' Sperren_Freigeben(True) to re-enable it.
        Sperren_Freigeben(False)

        'Grafikvorgaben
        b3D = False
        ' b3D and bNum are shared presets for chart code. b3D is reset here and set again only
        ' when a PIVOT is built.
        bNum = False

        ' 14 is the last BAuswahl row used in the ungrouped select list, which covers rows 2 to
        ' 14.
        iMaxFelder2 = 14



        With C1TrueDBGrid1

            'Filterbar ausschalten
            .FilterActive = False

            ' strAuswahlText collects human-readable descriptions of the query. In this method,
            ' slot 1 holds the grouping, 2 the split, 3 the selection, 5 their combination and 6
            ' the aggregate caption.
            For iii = 1 To 10
                strAuswahlText(iii) = ""
            Next iii

            Me.Cursor = Cursors.WaitCursor

            ' Counts the leading group columns of the result. It later decides which grid columns
            ' get captions from Kreis_Gruppierung and which get totals.
            iDatenbankNummer = 0


            ' Column 3 of BAuswahl holds the SQL field expression. An empty value means that combo
            ' adds no grouping below.
            strFiliale = BAuswahl.GetValue(ComboBox1.SelectedIndex + 1, 3)
            strKasse = BAuswahl.GetValue(ComboBox2.SelectedIndex + 1, 3)
            strMitarb = BAuswahl.GetValue(ComboBox3.SelectedIndex + 1, 3)
            strAufteilung = BAuswahl.GetValue(ComboBox4.SelectedIndex + 1, 3)

            Dim strFilialgruppe As String = BAuswahl.GetValue(ComboBox8.SelectedIndex + 1, 3)
            Dim strwarengruppe As String = BAuswahl.GetValue(ComboBox9.SelectedIndex + 1, 3)
            Dim strArtikel As String = BAuswahl.GetValue(ComboBox10.SelectedIndex + 1, 3)


            'Gruppierungstext Zusammenbauen.
            'Bei der Gruppierung werden nur die gefüllten Felder aufgeführt
            strAuswahlMitgegeben = ""
            ' Only combos moved off index 0 appear in the grouping text. The trailing ", " is cut
            ' off by the Mid with Len - 2: "Kasse, Filiale, " (16 chars) becomes "Kasse, Filiale".
            If ComboBox1.SelectedIndex > 0 Then strAuswahlMitgegeben = strAuswahlMitgegeben & ComboBox1.Text & ", "
            If ComboBox2.SelectedIndex > 0 Then strAuswahlMitgegeben = strAuswahlMitgegeben & ComboBox2.Text & ", "
            If ComboBox3.SelectedIndex > 0 Then strAuswahlMitgegeben = strAuswahlMitgegeben & ComboBox3.Text & ", "
            If ComboBox8.SelectedIndex > 0 Then strAuswahlMitgegeben = strAuswahlMitgegeben & ComboBox8.Text & ", "
            If ComboBox9.SelectedIndex > 0 Then strAuswahlMitgegeben = strAuswahlMitgegeben & ComboBox9.Text & ", "
            If ComboBox10.SelectedIndex > 0 Then strAuswahlMitgegeben = strAuswahlMitgegeben & ComboBox10.Text & ", "

            If Len(strAuswahlMitgegeben) > 0 Then strAuswahlText(1) = strGlobalText(2, 58) & " " & Mid(strAuswahlMitgegeben, 1, Len(strAuswahlMitgegeben) - 2)


            'Gruppierungstext Zusammenbauen.

            If ComboBox4.SelectedIndex > 0 Then strAuswahlText(2) = strGlobalText(2, 59) & " " & ComboBox4.Text & " (" & ComboBox11.Text & ")"
            ' The aggregate caption is stored separately so that other code can show it alone.
            If ComboBox4.SelectedIndex > 0 Then strAuswahlText(6) = ComboBox11.Text


            Dim strArt As String = ""
            ' SelectedIndex + 1 is the BAuswahl row of the search field. 0 (no selection) and 1
            ' (the first row) leave strFeld empty, and an empty field causes the search text to be
            ' ignored.
            Dim iTemp As Integer = ComboBox5.SelectedIndex + 1
            Select Case iTemp
                Case 0, 1
                    strFeld = ""
                Case 2
                    strFeld = BAuswahl.GetValue(2, 3)
                Case 3
                    strFeld = BAuswahl.GetValue(3, 3)
                Case 4
                    strFeld = BAuswahl.GetValue(4, 3)
                Case 5
                    strFeld = BAuswahl.GetValue(5, 3)
                Case 6
                    strFeld = BAuswahl.GetValue(6, 3)
                Case 7
                    strFeld = BAuswahl.GetValue(7, 3)
            End Select

            'Selektion aufbauen

            Dim strDatumbis As String
            Dim strDatumvon As String

            'Bereichsfelder feststellen
            Dim strSelekt As String = ""
            ' Each from/to pair is completed from whichever side is filled, so a single value
            ' becomes an exact range. TextBox9/TextBox8 are branch from/to, TextBox6/TextBox5 are
            ' date from/to, and TextBox12/TextBox11 are register from/to. If both sides are empty,
            ' both stay empty.
            If Len(TextBox8.Text) = 0 Then
                TextBox8.Text = TextBox9.Text
            End If

            'Filialbereich
            If Len(TextBox9.Text) = 0 Then
                TextBox9.Text = TextBox8.Text
            End If

            'Datum
            If Len(TextBox6.Text) = 0 Then
                TextBox6.Text = TextBox5.Text
            End If

            If Len(TextBox5.Text) = 0 Then
                TextBox5.Text = TextBox6.Text
            End If

            'Kasse
            If Len(TextBox12.Text) = 0 Then
                TextBox12.Text = TextBox11.Text
            End If

            If Len(TextBox11.Text) = 0 Then
                TextBox11.Text = TextBox12.Text
            End If

            'Datum evtl von - bis übertragen
            If Len(TextBox5.Text) + Len(TextBox6.Text) > 0 Then
                ' After the mirroring above, both date boxes are either filled or empty. A
                ' non-date in either one clears both, re-enables the form and aborts.
                If Not IsDate(TextBox5.Text) Or Not IsDate(TextBox6.Text) Then
                    Me.Cursor = Cursors.Default
                    MsgBox(strGlobalText(2, 60))
                    TextBox5.Text = ""
                    TextBox6.Text = ""

                    Sperren_Freigeben(True)
                    Exit Sub
                End If
            End If


            ' A search condition applies only with both a field and a text. CheckBox1 negates it,
            ' putting " not" into the SQL and " <> " into the description.
            If Len(strFeld) > 0 And Len(TextBox15.Text) > 0 Then
                'Jokersuche statt = verwenden
                strTemp = ""
                strTemp2 = " = "
                If CheckBox1.CheckState = CheckState.Checked Then
                    strTemp = " not"
                    strTemp2 = " <> "
                End If
                ' If HoleSuchStringJoker returns a condition for the text, that condition is used.
                ' Otherwise a LIKE on the field is built, with single quotes doubled and the text
                ' passed through ErsetzeZeichen with "*" and "%".
                If HoleSuchStringJoker(TextBox15.Text, strFeld, strTemp) <> "" Then
                    strSelekt = " where " & HoleSuchStringJoker(TextBox15.Text, strFeld, strTemp)
                    strAuswahlText(3) = strAuswahlText(3) & ComboBox5.Text & strTemp2 & TextBox15.Text & ", "
                Else
                    strSelekt = " where " & strFeld & strTemp & " like '" & ErsetzeZeichen(Replace(TextBox15.Text, "'", "''"), "*", "%") & "'"
                    strAuswahlText(3) = strAuswahlText(3) & ComboBox5.Text & strTemp2 & TextBox15.Text & ", "
                End If
            End If

            'Filialbereich
            If Len(TextBox9.Text) > 0 Then
                ' The branch column is passed the quote character "'" for string literals, while
                ' the register column below gets "" because it is compared numerically.
                If HoleSuchString(TextBox9.Text, "filiale", "'") <> "" Then
                    strTemp = HoleSuchString(TextBox9.Text, "filiale", "'")
                    ' Every condition goes through the same rule: it gets " where " if nothing is
                    ' selected yet, otherwise " and ".
                    If Len(strSelekt) = 0 Then
                        strSelekt = strSelekt & " where " & strTemp
                    Else
                        strSelekt = strSelekt & " and " & strTemp
                    End If
                    strAuswahlText(3) = strAuswahlText(3) & strGlobalText(2, 86) & " " & TextBox9.Text & ", "
                Else
                    If Len(strSelekt) = 0 Then
                        ' Without a HoleSuchString pattern, the branch becomes an inclusive quoted
                        ' range from TextBox9 to TextBox8, with single quotes doubled.
                        strSelekt = strSelekt & " where filiale >= '" & Replace(TextBox9.Text, "'", "''") & "' and filiale <= '" & Replace(TextBox8.Text, "'", "''") & "'"
                    Else
                        strSelekt = strSelekt & " and filiale >= '" & Replace(TextBox9.Text, "'", "''") & "' and filiale <= '" & Replace(TextBox8.Text, "'", "''") & "'"
                    End If
                    strAuswahlText(3) = strAuswahlText(3) & strGlobalText(2, 62) & " " & TextBox9.Text & " " & strGlobalText(2, 63) & " " & TextBox8.Text & ", "
                End If
            End If

            'Kasse?
            If Len(TextBox12.Text) > 0 Then
                If HoleSuchString(TextBox12.Text, "kasse", "") <> "" Then
                    strTemp = HoleSuchString(TextBox12.Text, "kasse", "")
                    If Len(strSelekt) = 0 Then
                        strSelekt = strSelekt & " where " & strTemp
                    Else
                        strSelekt = strSelekt & " and " & strTemp
                    End If
                    strAuswahlText(3) = strAuswahlText(3) & strGlobalText(2, 85) & " " & TextBox12.Text & ", "
                Else
                    If Len(strSelekt) = 0 Then
                        ' Val reads only the leading number, so "12a" gives 12 and a non-numeric
                        ' entry gives 0.
                        strSelekt = strSelekt & " where kasse >= " & Val(TextBox12.Text) & " and kasse <= " & Val(TextBox11.Text)
                    Else
                        strSelekt = strSelekt & " and kasse >= " & Val(TextBox12.Text) & " and kasse <= " & Val(TextBox11.Text)
                    End If
                    strAuswahlText(3) = strAuswahlText(3) & strGlobalText(2, 64) & " " & TextBox12.Text & " " & strGlobalText(2, 65) & " " & TextBox11.Text & ", "
                End If
            End If

            'Datum?  von - bis
            Dim strSDatum As String
            If Len(TextBox5.Text) > 0 Then
                strSDatum = "Datum"
                ' Dates use the column name Datum. The range goes from TextBox6 to TextBox5
                ' through strSQLDatumZeit, with mode 1 for the lower bound and mode 2 for the
                ' upper bound. CDate cannot fail here, because both boxes passed IsDate above.
                If HoleSuchString(TextBox5.Text, strSDatum, "") <> "" Then
                    strTemp = HoleSuchString(TextBox5.Text, strSDatum, "")
                    If Len(strSelekt) = 0 Then
                        strSelekt = strSelekt & " where " & strTemp
                    Else
                        strSelekt = strSelekt & " and " & strTemp
                    End If
                    strAuswahlText(3) = strAuswahlText(3) & strGlobalText(2, 87) & " " & TextBox5.Text & ", "
                Else
                    If Len(strSelekt) = 0 Then
                        strSelekt = " where " & strSDatum & " >= " & strSQLDatumZeit(CDate(TextBox6.Text), 1) & " and " & strSDatum & " <= " & strSQLDatumZeit(CDate(TextBox5.Text), 2)
                    Else
                        strSelekt = strSelekt & " and " & strSDatum & " >= " & strSQLDatumZeit(CDate(TextBox6.Text), 1) & " and " & strSDatum & " <= " & strSQLDatumZeit(CDate(TextBox5.Text), 2)
                    End If
                    strAuswahlText(3) = strAuswahlText(3) & strGlobalText(2, 66) & " " & TextBox6.Text & " " & strGlobalText(2, 67) & " " & TextBox5.Text & ", "
                End If
            End If


            'Selektionstext
            If Len(strAuswahlText(3)) > 0 Then strAuswahlText(3) = strGlobalText(2, 61) & " " & Mid(strAuswahlText(3), 1, Len(strAuswahlText(3)) - 2)
            strAuswahlText(5) = ""
            'Evtl mehrfach verwendet
            For I As Integer = 1 To 4
                If Len(strAuswahlText(I)) > 0 Then strAuswahlText(5) = strAuswahlText(5) & strAuswahlText(I) & " / "
            Next I
            If Len(strAuswahlText(5)) > 0 Then strAuswahlText(5) = Mid(strAuswahlText(5), 1, Len(strAuswahlText(5)) - 3)

            'SQL2
            strSQL2 = strSelekt

            If Len(strArt) > 0 Then
                If Len(strSelekt) = 0 Then
                    strSelekt = " where " & strArt
                Else
                    strSelekt = strSelekt & " and " & strArt
                End If
            End If

            ' Grouping order is fixed regardless of the UI: ComboBox1, 2, 3, 8, 9, then 10.
            ' Kreis_Gruppierung gathers their captions, separated by ";", in the same order so
            ' that they match the first result columns. For example, choosing ComboBox2 and
            ' ComboBox9 gives two group fields, iDatenbankNummer = 2, and two captions.
            Dim strGroupByClause As String

            strGroupByClause = ""
            If Len(strFiliale) > 0 Then
                strGroupByClause = strGroupByClause & strFiliale & ", "
                iDatenbankNummer = iDatenbankNummer + 1
                Kreis_Gruppierung = Kreis_Gruppierung & BAuswahl(ComboBox1.SelectedIndex + 1, 1) & ";"
            End If
            If Len(strKasse) > 0 Then
                strGroupByClause = strGroupByClause & strKasse & ", "
                iDatenbankNummer = iDatenbankNummer + 1
                Kreis_Gruppierung = Kreis_Gruppierung & BAuswahl(ComboBox2.SelectedIndex + 1, 1) & ";"
            End If
            If Len(strMitarb) > 0 Then
                strGroupByClause = strGroupByClause & strMitarb & ", "
                iDatenbankNummer = iDatenbankNummer + 1
                Kreis_Gruppierung = Kreis_Gruppierung & BAuswahl(ComboBox3.SelectedIndex + 1, 1) & ";"
            End If
            If Len(strFilialgruppe) > 0 Then
                strGroupByClause = strGroupByClause & strFilialgruppe & ", "
                iDatenbankNummer = iDatenbankNummer + 1
                Kreis_Gruppierung = Kreis_Gruppierung & BAuswahl(ComboBox8.SelectedIndex + 1, 1) & ";"
            End If
            If Len(strwarengruppe) > 0 Then
                strGroupByClause = strGroupByClause & strwarengruppe & ", "
                iDatenbankNummer = iDatenbankNummer + 1
                Kreis_Gruppierung = Kreis_Gruppierung & BAuswahl(ComboBox9.SelectedIndex + 1, 1) & ";"
            End If
            If Len(strArtikel) > 0 Then
                strGroupByClause = strGroupByClause & strArtikel & ", "
                iDatenbankNummer = iDatenbankNummer + 1
                Kreis_Gruppierung = Kreis_Gruppierung & BAuswahl(ComboBox10.SelectedIndex + 1, 1) & ";"
            End If
            ' The shared iGrafStart gets the number of grouping columns.
            iGrafStart = iDatenbankNummer
            ' Removes the trailing ", " from the GROUP BY list.
            If Len(strGroupByClause) > 2 Then strGroupByClause = Mid(strGroupByClause, 1, Len(strGroupByClause) - 2)

            strAggreg = ""
            strPivot = ""
            'Wenn 3D, dann hier andere GEworbClause
            If Len(strAufteilung) > 0 Then
                ' A crosstab needs at least one grouping field as row header. Otherwise the user
                ' is told and the query is aborted.
                If Len(strFiliale) + Len(strKasse) + Len(strMitarb) + Len(strFilialgruppe) + Len(strwarengruppe) + Len(strArtikel) > 0 Then
                    ' The SelectedIndex chooses the summed column. Case Else, for example index
                    ' -1, falls back to the first one.
                    Select Case ComboBox11.SelectedIndex
                        Case 0
                            strAggreg = "Transform Sum(aktBestand) as GSumme0 "
                        Case 1
                            strAggreg = "Transform Sum(bestBestand) as GSumme1 "
                        Case 2
                            strAggreg = "Transform Sum(EK) as GSumme2 "
                        Case 3
                            strAggreg = "Transform sum(DEK) as GSumme3 "
                        Case 4
                            strAggreg = "Transform Sum(Lagerwert) as GSumme4 "
                        Case 5
                            strAggreg = "Transform Sum(DLagerwert) as GSumme5 "
                        Case Else
                            strAggreg = "Transform Sum(aktBestand) as GSumme0 "
                    End Select

                    ' With TRANSFORM ... PIVOT, the Access SQL crosstab adds one result column per
                    ' distinct value of the split field after the grouping and sum columns.
                    strPivot = " PIVOT " & strAufteilung
                    b3D = True
                    ' The shared b3DAuswahl receives the caption of the split field.
                    b3DAuswahl = BAuswahl.GetValue(ComboBox4.SelectedIndex + 1, 1)
                Else
                    Me.Cursor = Cursors.Default
                    MsgBox(strGlobalText(2, 68))
                    Sperren_Freigeben(True)
                    Exit Sub
                End If

            End If


            ' A pivot cannot occur without grouping, so this branch means no grouping at all. It
            ' produces a plain select of BAuswahl rows 2 to 14, column 3. iDatenbankNummer rises
            ' from 0 to 13, so every result column is captioned from Kreis_Gruppierung.
            If Len(strGroupByClause + strAggreg + strPivot) = 0 Then


                strSQL_Select = "select "
                For iFeldnummer = 2 To iMaxFelder2 - 1 'nicht bei zwei Aufteilungsfeldern
                    iVorhanden = iFeldnummer
                    strSQL_Select = strSQL_Select & BAuswahl.GetValue(iVorhanden, 3) & ", "

                    iDatenbankNummer = iDatenbankNummer + 1
                    Kreis_Gruppierung = Kreis_Gruppierung & BAuswahl.GetValue(iVorhanden, 1) & ";"
                Next iFeldnummer
                strSQL_Select = strSQL_Select & BAuswahl.GetValue(iMaxFelder2, 3)
                iDatenbankNummer = iDatenbankNummer + 1
                Kreis_Gruppierung = Kreis_Gruppierung & BAuswahl.GetValue(iMaxFelder2, 1) & ";"

                strSQL_Select = strSQL_Select & " from Bestand" & strSelekt

                bKeineGruppierung = True
            Else

                ' Grouped form: the group fields, then six sums aliased with localized captions,
                ' then the optional crosstab prefix and PIVOT suffix. Later formatting looks these
                ' columns up by the same strGlobalText(2, 73..78) aliases.
                strSQL_Select = strAggreg & "select " & strGroupByClause & ", sum(aktBestand) AS " & strGlobalText(2, 73) & ", sum(bestBestand) AS  " & strGlobalText(2, 74) & ", sum(EK) AS  " & strGlobalText(2, 75) & ", sum(DEK) AS  " & strGlobalText(2, 76) & ", sum(Lagerwert) as  " & strGlobalText(2, 77) & ", sum(DLagerwert) as  " & strGlobalText(2, 78) & " from Bestand " & strSelekt & " group by " & strGroupByClause & strPivot
                bKeineGruppierung = False
            End If

            bGefunden = False


            'GanzeAbfrage checken

            If InStr(strSQL2, " where ", CompareMethod.Text) = 0 And InStr(strSQL_Select, " group by ", CompareMethod.Text) = 0 Then
                'keine Selektion und keine Gruppierung


                bGefunden = True
            End If


            If bGefunden Then 'Checken, ob irgendwas ausgewählt wurde !
                istr = " "
                Me.Cursor = Cursors.Default

                If Not MsgBox(strGlobalText(2, 69) & istr & strGlobalText(2, 70), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                    Sperren_Freigeben(True)
                    Exit Sub
                Else
                    Me.Cursor = Cursors.WaitCursor
                End If
            End If

            ' Lets the waiting cursor and status text repaint before the load blocks, when the
            ' global switch allows it.
            If G_DOEVENTS_AKTIV Then Application.DoEvents()


            StatusBar1.Text = strGlobalText(2, 71)
            ' DatenSammler receives the database, table name, full SQL and the grid as display
            ' target. Verbinden runs the query and fills the grid. On bDatFehler the grid is
            ' emptied, the form re-enabled and the method left.
            Dim DSammler As New Datenzugriff.DatenSammler
            DSammler.Datenbank = strHauptdatenbank
            DSammler.Tabelle = "Bestand"
            DSammler.SQLVerbindung = strSQL_Select
            DSammler.AnzeigeObj = C1TrueDBGrid1

            DSammler.Verbinden()
            If DSammler.bDatFehler Then
                Me.Cursor = Cursors.Default
                StatusBar1.Text = ""
                Sperren_Freigeben(True)
                C1TrueDBGrid1.ClearFields()
                C1TrueDBGrid1.Splits(0).Rows.Clear()
                Exit Sub
            End If


            iGesSpalten = C1TrueDBGrid1.Columns.Count


            'Gruppierungsreihenfolge !
            For zz = 1 To iGesSpalten
                ' HoleEintrag takes the zz-th ";"-separated entry, so only the first
                ' iDatenbankNummer columns are renamed. All columns are left-aligned and
                ' autosized.
                If zz <= iDatenbankNummer Then C1TrueDBGrid1.Columns(zz - 1).Caption = HoleEintrag(Kreis_Gruppierung, zz, ";")
                C1TrueDBGrid1.Splits(0).DisplayColumns(zz - 1).Style.HorizontalAlignment = AlignHorzEnum.Near
                C1TrueDBGrid1.Splits(0).DisplayColumns(zz - 1).AutoSize()

            Next zz


            ' Slots 1 to 6 hold the captions of BAuswahl rows 8 to 13. In the ungrouped result
            ' these name the six numeric columns that get number formatting and totals.
            Dim strAufteilungsfelder(20) As String

            strAufteilungsfelder(1) = BAuswahl(8, 1)
            strAufteilungsfelder(2) = BAuswahl(9, 1)
            strAufteilungsfelder(3) = BAuswahl(10, 1)
            strAufteilungsfelder(4) = BAuswahl(11, 1)
            strAufteilungsfelder(5) = BAuswahl(12, 1)
            strAufteilungsfelder(6) = BAuswahl(13, 1)

            Dim iAnzFelderMitsumme As Integer = 6
            Dim AnzahlSummenFelder As Integer = 6

            ' An exception from any failed column lookup is swallowed, and the remaining
            ' formatting in this block is skipped.
            Try
                If Not bKeineGruppierung Then

                    C1TrueDBGrid1.Columns(strGlobalText(2, 73)).NumberFormat = "Standard"
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(2, 73)).Style.HorizontalAlignment = AlignHorzEnum.Far
                    C1TrueDBGrid1.Columns(strGlobalText(2, 74)).NumberFormat = "Standard"
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(2, 74)).Style.HorizontalAlignment = AlignHorzEnum.Far
                    C1TrueDBGrid1.Columns(strGlobalText(2, 75)).NumberFormat = "Standard"
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(2, 75)).Style.HorizontalAlignment = AlignHorzEnum.Far
                    C1TrueDBGrid1.Columns(strGlobalText(2, 76)).NumberFormat = "Standard"
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(2, 76)).Style.HorizontalAlignment = AlignHorzEnum.Far
                    C1TrueDBGrid1.Columns(strGlobalText(2, 77)).NumberFormat = "Standard"
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(2, 77)).Style.HorizontalAlignment = AlignHorzEnum.Far
                    C1TrueDBGrid1.Columns(strGlobalText(2, 78)).NumberFormat = "Standard"
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strGlobalText(2, 78)).Style.HorizontalAlignment = AlignHorzEnum.Far

                Else
                    For I As Integer = 1 To iAnzFelderMitsumme
                        C1TrueDBGrid1.Columns(strAufteilungsfelder(I)).NumberFormat = "Standard"
                        C1TrueDBGrid1.Splits(0).DisplayColumns(strAufteilungsfelder(I)).Style.HorizontalAlignment = AlignHorzEnum.Far
                    Next I

                    ' The column named by BAuswahl row 14 is centred in the ungrouped result.
                    C1TrueDBGrid1.Splits(0).DisplayColumns(BAuswahl(14, 1)).Style.HorizontalAlignment = AlignHorzEnum.Center
                End If

            Catch ex As Exception

            End Try

            'Summen einblenden
            C1TrueDBGrid1.ColumnFooters = True
            ' Column 0's footer holds a label. In grouped results it is never overwritten, because
            ' it is a group column.
            C1TrueDBGrid1.Columns(0).FooterText = strGlobalText(2, 72)

            ' Grouped mode totals every column after the group columns, including pivot columns.
            ' IsNumeric skips empty and null cells, so 1.5, empty and 2 total 3.5. "#,0.00" shows
            ' this as "3.50", and 1234.5 as "1,234.50" with the culture's separators.
            If bKeineGruppierung = False Then
                'Summen unten einblenden
                For zz = 1 To C1TrueDBGrid1.Columns.Count
                    If zz > iDatenbankNummer Then 'alle Numerischen Summenfelder ueberpruefen
                        dblGesamtspaltenSumme = 0
                        For zzww = 0 To C1TrueDBGrid1.Splits(0).Rows.Count - 1
                            If IsNumeric(C1TrueDBGrid1.Columns(zz - 1).CellValue(zzww)) Then
                                dblGesamtspaltenSumme = dblGesamtspaltenSumme + CDbl(C1TrueDBGrid1.Columns(zz - 1).CellValue(zzww))
                            End If
                        Next zzww
                        C1TrueDBGrid1.Columns(zz - 1).FooterText = Format(dblGesamtspaltenSumme, "#,0.00")
                        C1TrueDBGrid1.Splits(0).DisplayColumns(zz - 1).FooterStyle.HorizontalAlignment = AlignHorzEnum.Far
                        C1TrueDBGrid1.Splits(0).DisplayColumns(zz - 1).FooterStyle.WrapText = True
                    End If
                Next zz

            Else
                ' Ungrouped mode totals only the six columns named in strAufteilungsfelder, using
                ' the same IsNumeric skip and footer format.
                For zc = 1 To AnzahlSummenFelder
                    dblSummeSp = 0
                    For zzww = 0 To C1TrueDBGrid1.Splits(0).Rows.Count - 1
                        If IsNumeric(C1TrueDBGrid1.Columns(strAufteilungsfelder(zc)).CellValue(zzww)) Then
                            dblSummeSp = dblSummeSp + CDbl(C1TrueDBGrid1.Columns(strAufteilungsfelder(zc)).CellValue(zzww))
                        End If
                    Next zzww

                    C1TrueDBGrid1.Columns(strAufteilungsfelder(zc)).NumberFormat = "Standard"
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strAufteilungsfelder(zc)).Style.HorizontalAlignment = AlignHorzEnum.Far
                    C1TrueDBGrid1.Columns(strAufteilungsfelder(zc)).FooterText = Format(dblSummeSp, "#,0.00")
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strAufteilungsfelder(zc)).FooterStyle.HorizontalAlignment = AlignHorzEnum.Far
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strAufteilungsfelder(zc)).FooterStyle.WrapText = True
                Next zc
            End If

            'Datumswert formatieren
            Try
                ' Results without a Datum column throw here, and that error is ignored.
                C1TrueDBGrid1.Columns("Datum").NumberFormat = "Short Date"
            Catch ex As Exception

            End Try
            If bKeineGruppierung = False Then
                'Summenspalten ausrichten
                For zz = 1 To C1TrueDBGrid1.Columns.Count
                    ' Columns past the group columns plus the six sum columns are the pivot
                    ' columns. With 2 group columns, column 9 onward (counting from 1) is
                    ' number-formatted and right-aligned.
                    If zz > iDatenbankNummer + 6 Then
                        C1TrueDBGrid1.Columns(zz - 1).NumberFormat = "Standard"
                        C1TrueDBGrid1.Splits(0).DisplayColumns(zz - 1).Style.HorizontalAlignment = AlignHorzEnum.Far
                    End If
                    C1TrueDBGrid1.Splits(0).DisplayColumns(zz - 1).AutoSize()
                Next zz
            End If


            Me.Cursor = Cursors.Default

            StatusBar1.Text = ""

            Sperren_Freigeben(True)

        End With
    End Sub

    ''' <summary>
    ''' Loads data through DatenFuellen into the shared bErg. On success it binds the grid to
    ''' objDSet1 with the table as DataMember and turns on the filter bar. The function has no
    ''' declared type, so it returns the Boolean as Object: False when nothing was loaded.
    ''' </summary>
    Public Function GridFuellen(ByVal strSQLAuswahl As String, ByVal strTabelle As String)

        Dim ArtikelZaehler As Integer

        bErg = DatenFuellen(strSQLAuswahl, strTabelle, 1)
        GridFuellen = False
        If bErg Then
            C1TrueDBGrid1.DataSource = objDSet1
            C1TrueDBGrid1.DataMember = strTabelle
            GridFuellen = True ' ok, es sind Daten gefunden worden...

            ' ..und anzeigen:

            Try


                C1TrueDBGrid1.FilterActive = True

            Catch ex As Exception

            End Try

        End If

    End Function

    ''' <summary>
    ''' The Object argument is converted to Boolean when assigned to Enabled.
    ''' </summary>
    Public Sub Sperren_Freigeben(ByVal bwas As Object)
        Me.Enabled = bwas
    End Sub


    Private Sub C1TrueDBGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.Click
    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        ' Index 0 resets every filter control. Indexes 1 to 10 load BKonfig<n>.ini.
        BKonfigInOut("in", ComboBox6.SelectedIndex)
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        ' At index 0 nothing is written, because BKonfigInOut saves only when iAuswahl > 0.
        BKonfigInOut("out", ComboBox6.SelectedIndex)
    End Sub

    ''' <summary>
    ''' strWas selects the mode. "in" restores controls. Any other value starting with "in" reads
    ''' only the name under key 14. Any other text saves. Str(3) yields " 3", so the Trim gives
    ''' "BKonfig3.ini" inside strVorlagenVerzeichnis.
    ''' </summary>
    Public Sub BKonfigInOut(ByVal strWas As String, ByVal iAuswahl As Integer)
        Dim Reader As StreamReader
        Dim Schreiber As StreamWriter
        Dim Stream As FileStream
        Dim strLine As String
        Dim strDateinamen As String = "BKonfig" & Trim(Str(iAuswahl)) & ".ini"

        If Mid(strWas, 1, 2) = "in" Then
            ' Index 0 is the blank list entry and means reset to defaults, without any file
            ' access.
            If strWas = "in" And iAuswahl = 0 Then
                ComboBox1.SelectedIndex = 0
                ComboBox2.SelectedIndex = 0
                ComboBox3.SelectedIndex = 0
                ComboBox4.SelectedIndex = 0
                ComboBox5.SelectedIndex = 0
                ComboBox8.SelectedIndex = 0
                ComboBox9.SelectedIndex = 0
                ComboBox10.SelectedIndex = 0
                ComboBox11.SelectedIndex = 0
                TextBox6.Text = ""
                TextBox5.Text = ""
                TextBox9.Text = ""
                TextBox8.Text = ""
                TextBox12.Text = ""
                TextBox11.Text = ""
                TextBox15.Text = ""
                ComboBox7.SelectedIndex = 0
                CheckBox1.CheckState = CheckState.Unchecked
                Exit Sub
            End If

            Try
                Stream = File.OpenRead(strVorlagenVerzeichnis & strDateinamen)
            Catch ex As Exception
                ' A missing or unreadable file leaves the controls and BSaveText unchanged.
                ' Form3_Load then shows the generated "Konfig. n" label.
                Exit Sub
            End Try

            ' Encoding.Default is used for both reading and writing, so saved texts read back the
            ' same.
            Reader = New StreamReader(Stream, System.Text.Encoding.Default)
            Dim iPos As Integer

            strLine = Reader.ReadLine
            Do Until strLine Is Nothing
                If Len(strLine) > 0 Then
                    ' The key is the number before the first "=", and the value is everything
                    ' after it. For example, "12=a=b" gives key 12 and the search text "a=b".
                    iPos = CInt(Mid(strLine, 1, InStr(1, strLine, "=", CompareMethod.Text) - 1))
                    If strWas = "in" Then
                        ' Keys map to fixed controls and must match the write order further down.
                        ' Key 14 (the name) is skipped here, and unknown keys are ignored.
                        Select Case iPos
                            Case 1
                                ComboBox1.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 2
                                ComboBox2.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 3
                                ComboBox3.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 4
                                ComboBox4.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 5
                                ComboBox5.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 6
                                TextBox6.Text = Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1)
                            Case 7
                                TextBox5.Text = Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1)
                            Case 8
                                TextBox9.Text = Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1)
                            Case 9
                                TextBox8.Text = Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1)
                            Case 10
                                TextBox12.Text = Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1)
                            Case 11
                                TextBox11.Text = Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1)
                            Case 12
                                TextBox15.Text = Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1)
                            Case 13
                                ComboBox7.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 15
                                ComboBox8.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 16
                                ComboBox9.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 17
                                ComboBox10.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 18
                                ' Key 18 holds the numeric CheckState value that was written on
                                ' save.
                                CheckBox1.CheckState = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case 19
                                ComboBox11.SelectedIndex = CInt(Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1))
                            Case Else
                        End Select
                    ElseIf iPos = 14 Then
                        BSaveText(iAuswahl) = Mid(strLine, InStr(1, strLine, "=", CompareMethod.Text) + 1)
                    End If
                End If
                strLine = Reader.ReadLine
            Loop
            Reader.Close()
            Reader = Nothing
            Stream = Nothing
        ElseIf iAuswahl > 0 Then
            'File beschreiben
            Stream = New FileStream(strVorlagenVerzeichnis & strDateinamen, FileMode.Create)
            Schreiber = New StreamWriter(Stream, System.Text.Encoding.Default)
            Schreiber.WriteLine("1=" & ComboBox1.SelectedIndex)
            Schreiber.WriteLine("2=" & ComboBox2.SelectedIndex)
            Schreiber.WriteLine("3=" & ComboBox3.SelectedIndex)
            Schreiber.WriteLine("4=" & ComboBox4.SelectedIndex)
            Schreiber.WriteLine("5=" & ComboBox5.SelectedIndex)
            Schreiber.WriteLine("6=" & TextBox6.Text)
            Schreiber.WriteLine("7=" & TextBox5.Text)
            Schreiber.WriteLine("8=" & TextBox9.Text)
            Schreiber.WriteLine("9=" & TextBox8.Text)
            Schreiber.WriteLine("10=" & TextBox12.Text)
            Schreiber.WriteLine("11=" & TextBox11.Text)
            Schreiber.WriteLine("12=" & TextBox15.Text)
            Schreiber.WriteLine("13=" & ComboBox7.SelectedIndex)
            If Len(TextBox1.Text) > 0 Then
                Schreiber.WriteLine("14=" & TextBox1.Text)
                Dim strT As String = TextBox1.Text
                ' A name of only spaces is stored in the file as typed, but the list shows
                ' "Konfig. n".
                If Len(Trim(strT)) = 0 Then strT = "Konfig. " & Trim(Str(iAuswahl))
                BSaveText(iAuswahl) = strT
                ' Updates the same ComboBox6 position so the list matches the file number, then
                ' clears the name box.
                ComboBox6.Items.Item(iAuswahl) = strT
                TextBox1.Text = ""
            End If
            Schreiber.WriteLine("15=" & ComboBox8.SelectedIndex)
            Schreiber.WriteLine("16=" & ComboBox9.SelectedIndex)
            Schreiber.WriteLine("17=" & ComboBox10.SelectedIndex)
            ' The CheckState is written as its numeric value, and key 18 reads it back with CInt.
            Schreiber.WriteLine("18=" & CheckBox1.CheckState)
            Schreiber.WriteLine("19=" & ComboBox11.SelectedIndex)
            Schreiber.Close()
            Schreiber = Nothing
            Stream = Nothing
        End If
    End Sub

    ''' <summary>
    ''' iKalStart2 records which box opened the calendar: 1 fills the from-date TextBox6 and moves
    ''' to TextBox5, and 2 fills the to-date TextBox5 and moves to TextBox9. The picked date is also
    ''' kept in the shared KalDatum.
    ''' </summary>
    Private Sub MonthCalendar1_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        KalDatum = MonthCalendar1.SelectionStart
        MonthCalendar1.Visible = False
        If iKalStart2 = 1 Then
            TextBox6.Text = KalDatum
            TextBox5.Focus()
        ElseIf iKalStart2 = 2 Then
            TextBox5.Text = KalDatum
            TextBox9.Focus()
        End If
    End Sub


    ''' <summary>
    ''' Double-clicking toggles the calendar and marks the from-date box as its target.
    ''' </summary>
    Private Sub TextBox6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick
        Dim hvar As Boolean
        hvar = True
        If MonthCalendar1.Visible Then
            hvar = False
        End If
        MonthCalendar1.Visible = hvar
        iKalStart2 = 1
    End Sub

    ''' <summary>
    ''' Double-clicking toggles the calendar and marks the to-date box as its target.
    ''' </summary>
    Private Sub TextBox5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick
        Dim hvar As Boolean
        hvar = True
        If MonthCalendar1.Visible Then
            hvar = False
        End If
        MonthCalendar1.Visible = hvar
        iKalStart2 = 2
    End Sub

    ''' <summary>
    ''' Applies the localized texts from section 2 of strGlobalText to labels, buttons and menu
    ''' items.
    ''' </summary>
    Public Sub TextBox_Form3(ByVal f As Form3)
        f.Label1.Text = strGlobalText(2, 2)
        f.Label2.Text = strGlobalText(2, 3)
        f.Label10.Text = strGlobalText(2, 4)
        f.Label3.Text = strGlobalText(2, 5)
        f.Label9.Text = strGlobalText(2, 6)
        f.Label8.Text = strGlobalText(2, 7)
        f.Button9.Text = strGlobalText(2, 9)
        f.Button8.Text = strGlobalText(2, 10)
        f.Button4.Text = strGlobalText(2, 11)

        f.MschliessenToolStripMenuItem.Text = strGlobalText(2, 12)
        f.MschliessenToolStripMenuItem.ToolTipText = strGlobalText(2, 13)
        f.ExportToolStripMenuItem.Text = strGlobalText(2, 14)
        f.ExportToolStripMenuItem.ToolTipText = strGlobalText(2, 15)
        f.DruckenToolStripMenuItem.Text = strGlobalText(2, 16)
        f.DruckenToolStripMenuItem.ToolTipText = strGlobalText(2, 17)
        f.ToolStripMenuItem2.Text = strGlobalText(2, 18)
        f.ToolStripMenuItem2.ToolTipText = strGlobalText(2, 19)
        f.MHilfeToolStripMenuItem.Text = strGlobalText(2, 20)
        f.MHilfeToolStripMenuItem.ToolTipText = strGlobalText(2, 21)
        f.ToolsToolStripMenuItem.Text = strGlobalText(2, 89)
    End Sub

    ''' <summary>
    ''' Docks Panel2 at the right edge and lets the grid fill the rest below the menu strip. For
    ''' example, a form width of 1000, a panel width of 246 and a horizontal offset of 20 give a
    ''' panel left of 734 and a grid width of 734. A hidden panel (width 0) widens the grid to 980.
    ''' </summary>
    Public Sub FormSizing(ByVal F As Form3)

        Dim i As Integer
        F.SuspendLayout()        ' Bei anderer Bildschirmauflösung

        F.Panel2.Left = F.Width - F.Panel2.Width - G_iAUSWERTUNGSPOSHORIZ
        F.C1TrueDBGrid1.Width = F.Width - F.Panel2.Width - G_iAUSWERTUNGSPOSHORIZ
        F.C1TrueDBGrid1.Top = F.MenuStrip1.Height
        F.Panel2.Top = F.MenuStrip1.Height
        F.C1TrueDBGrid1.Height = F.Height - F.StatusBar1.Height - F.MenuStrip1.Height - G_iAUSWERTUNGSPOSVERT


        F.ResumeLayout()

    End Sub

    Private Sub Form3_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.SizeChanged
        FormSizing(Me)
    End Sub

    Private Sub TextBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
        ' The result of the date check is kept in the shared strTextFeldEingabePruefungsErg.
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox6, "Datum")
    End Sub

    Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox5, "Datum")
    End Sub

    Private Sub C1TrueDBGrid1_FilterChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.FilterChange
        ' The footer totals are computed once over all rows in Button4_Click and are not
        ' recomputed here, so they are hidden as soon as a filter changes.
        C1TrueDBGrid1.ColumnFooters = False
    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        BExport()
    End Sub

    Private Sub DruckenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckenToolStripMenuItem.Click
        BDruck()
    End Sub

    Private Sub MHilfeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MHilfeToolStripMenuItem.Click
        HilfeAnzeigen(Me, "Bestände anzeigen", 3)
    End Sub

    Private Sub MschliessenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MschliessenToolStripMenuItem.Click
        BClose()
    End Sub

    Private Sub ToolStripMenuItem2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem2.Click
        ' Same toggle as toolbar case 4. FormSizing uses Panel2.Width, so the grid follows the
        ' panel's width.
        If Panel2.Width > 0 Then
            'vierte Spalte zu
            Panel2.Width = 0
            Panel2.Enabled = False
        Else
            'vierte Spalte auf
            Panel2.Width = 246
            Panel2.Enabled = True
        End If
    End Sub

    Private Sub CheckBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
        ' The caption shows the operator that Button4_Click uses in the selection text: "<>" when
        ' negated and "=" otherwise.
        If CheckBox1.Checked Then
            CheckBox1.Text = "<>"
            CheckBox1.ForeColor = Color.Blue
        Else
            CheckBox1.Text = "="
            CheckBox1.ForeColor = Color.Black
        End If
    End Sub
End Class
