' Runs reports over the Bestellungen table of the main database and shows the result in a
' read-only C1TrueDBGrid. It can export or print that result, copy a grid selection to the
' clipboard, and save or restore the filter panel's settings as numbered configurations. On load,
' the selection lists are filled from the shared eAuswahl table and the configuration names from
' the ini files. Button4 turns the panel's choices into one SQL statement, has
' Datenzugriff.DatenSammler fill the grid, then sets captions, number formats and footer totals.
' State is shared with other code through module globals such as eAuswahl, strAuswahlText,
' eSaveText, b3D and iGrafStart. Option Compare Text makes string "=" comparisons ignore case, so
' a mode of "IN" matches "in" in EKonfigInOut.
Option Compare Text

Imports C1.Win.C1TrueDBGrid

''' <summary>
''' The grid's data comes only from Button4_Click or GridFuellen. The side panel Panel2 holds every
''' filter and grouping control that Button4_Click reads.
''' </summary>
Public Class Form9
    ''' <summary>
    ''' The grid is made read-only, and captions and size are applied. The eight field lists and
    ''' ComboBox11 are filled and set to their first entry. ComboBox6 lists the ten saved
    ''' configurations. FuelleAuswahl must run before the list loop, because that loop reads
    ''' eAuswahl.
    ''' </summary>
    Private Sub Form9_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim a As Integer

        C1TrueDBGrid1.AllowAddNew = False
        C1TrueDBGrid1.AllowDelete = False
        C1TrueDBGrid1.AllowUpdate = False
        C1TrueDBGrid1.AllowUpdateOnBlur = False

        TextBox_Form9(Me)

        SizeForms(Me)

        ' The context menu's only item calls ContextMenu1_Click, which copies the selected grid
        ' cells.
        ContextMenu1.MenuItems.Add(strGlobalText(5, 1), AddressOf Me.ContextMenu1_Click)

        Cursor = Cursors.WaitCursor
        Text = strZAMTitel + strProdVers + " - " + strGlobalText(8, 1)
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

        ' The body runs for a = 1 to 12, so list position p holds the text of eAuswahl row p + 1.
        ' Button4_Click maps back with SelectedIndex + 1.
        a = 1
        Do
            ComboBox1.Items.Add(eAuswahl(a, 1))
            ComboBox2.Items.Add(eAuswahl(a, 1))
            ComboBox3.Items.Add(eAuswahl(a, 1))
            ComboBox8.Items.Add(eAuswahl(a, 1))
            ComboBox9.Items.Add(eAuswahl(a, 1))
            ComboBox10.Items.Add(eAuswahl(a, 1))
            ComboBox4.Items.Add(eAuswahl(a, 1))
            ComboBox5.Items.Add(eAuswahl(a, 1))
            a = a + 1
        Loop While a <= 12

        ' ComboBox7 only ever holds "---". Its index is still saved and loaded as key 13.
        ComboBox7.Items.Add("---")

        ' The three entries choose the field summed in the crosstab: position 0 Menge, 1
        ' Einzel_ek, 2 Gesamtpreis.
        ComboBox11.Items.Add(strGlobalText(8, 50))
        ComboBox11.Items.Add(strGlobalText(8, 51))
        ComboBox11.Items.Add(strGlobalText(8, 52))

        ' Index 0 stands for eAuswahl row 1. Button4_Click leaves index 0 out of the summary text,
        ' and it adds a grouping only when eAuswahl(1, 3) is not empty.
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

        ' The blank first entry makes list position n match configuration n. Position 0 then means
        ' "reset" in EKonfigInOut.
        ComboBox6.Items.Clear()
        ComboBox6.Items.Add("")
        a = 1
        Do
            ' "intxt" takes the reading branch but only copies key 14 into eSaveText(a). When
            ' EKonfig<a>.ini is missing, the call returns without touching eSaveText(a).
            EKonfigInOut("intxt", a)
            If Len(Trim(eSaveText(a))) = 0 Then
                ' Str gives a leading space for positive numbers and Trim removes it, so slot 3
                ' with no saved name shows as "Konfig. 3".
                ComboBox6.Items.Add("Konfig. " + Trim(Str(a)))
            Else
                ComboBox6.Items.Add(eSaveText(a))
            End If


            a = a + 1
        Loop While a <= 10

        Cursor = Cursors.Default


    End Sub

    Private Sub EClose()
        Close()
    End Sub

    ''' <summary>
    ''' An empty grid is not exported. bExportArt chooses GridExport or a delimited text file, and
    ''' both write to strBSExport.
    ''' </summary>
    Private Sub EExport()
        'Export 
        If C1TrueDBGrid1.Splits(0).Rows.Count = 0 Then
            MsgBox(strGlobalText(8, 53))
            Exit Sub
        End If


        StatusBar1.Text = strGlobalText(8, 54)
        Cursor = Cursors.WaitCursor

        SuspendLayout()

        If bExportArt = True Then
            GridExport(C1TrueDBGrid1, strBSExport)
        Else
            'Export in Datei mit Trennzeichen
            Try
                ' The values are separated by strExportTrennzeichen. A failure is reported in a
                ' message with the exception text instead of being raised.
                C1TrueDBGrid1.ExportToDelimitedFile(strBSExport, RowSelectorEnum.AllRows, strExportTrennzeichen, "", "", True)
            Catch ex As Exception

                MsgBox(strGlobalText(8, 55) + " " + ex.Message)

            End Try
        End If


        ' Status text and cursor are reset after either export branch.
        ResumeLayout()

        StatusBar1.Text = ""
        Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Each layout pass repositions Panel2 and resizes the grid through FormSizing.
    ''' </summary>
    Private Sub Form9_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        FormSizing(Me)

    End Sub

    ''' <summary>
    ''' An empty grid is not printed. G_DRUCKEN_MIT_LuL selects printing from objTMPDSet, the data
    ''' set of the grid, instead of from the grid.
    ''' </summary>
    Private Sub EDruck()
        If C1TrueDBGrid1.Splits(0).Rows.Count = 0 Then
            MsgBox(strGlobalText(8, 56))
            Exit Sub
        End If


        If G_DRUCKEN_MIT_LuL = True Then

            ' LuLDrucken1 receives objTMPDSet together with the name "Bestellungen".
            Drucken_Grafik.LuLDrucken1(objTMPDSet, "Bestellungen")

        Else


            Drucken(C1TrueDBGrid1.PrintInfo, C1TrueDBGrid1.Columns.Count, 9)

        End If

    End Sub

    ''' <summary>
    ''' Dispatches on the button's Tag: 1 closes, 2 exports, 3 prints, 4 shows or hides the side
    ''' panel, 5 opens help. Any other tag does nothing.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)

        Select Case e.Button.Tag
            Case 1
                EClose()
            Case 2
                EExport()
            Case 3
                EDruck()
            Case 4
                ' Width 0 together with Enabled = False hides the filter panel, and 246 restores
                ' it. Changing Panel2's size raises the form's Layout event, so FormSizing widens
                ' or narrows the grid to match.
                If Panel2.Width > 0 Then
                    Panel2.Width = 0
                    Panel2.Enabled = False
                Else
                    Panel2.Width = 246
                    Panel2.Enabled = True
                End If

            Case 5
                HilfeAnzeigen(Me, "Bestellungen anzeigen", 3)
        End Select

    End Sub

    ''' <summary>
    ''' Builds tab-separated text: a header line with the captions of the selected columns, then one
    ''' line per selected row with those columns' cell texts. Every value is followed by a tab. For
    ''' columns A, B and rows 3, 5 the result is "A\tB\t" + CRLF + "a3\tb3\t" + CRLF + "a5\tb5\t" +
    ''' CRLF.
    ''' </summary>
    Protected Sub ContextMenu1_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim strCol As String
        Dim col As C1.Win.C1TrueDBGrid.C1DataColumn
        Dim i As Long

        ' Without at least one selected row nothing is copied and a message appears. With rows but
        ' no selected columns, each line is only a line break.
        If C1TrueDBGrid1.SelectedRows.Count > 0 Then
            For Each col In C1TrueDBGrid1.SelectedCols
                strCol += col.Caption & vbTab
            Next

            strCol += vbCrLf

            ' SelectedRows yields row indexes, which CellText uses to read each cell.
            For Each i In C1TrueDBGrid1.SelectedRows
                For Each col In C1TrueDBGrid1.SelectedCols
                    strCol += col.CellText(i) & vbTab
                Next
                strCol += vbCrLf
            Next

            ' Passing False means the text is not kept on the clipboard after the program ends.
            Clipboard.SetDataObject(strCol, False)
        Else
            MsgBox(strGlobalText(8, 57))
        End If

    End Sub


    ''' <summary>
    ''' Has no body, so every call returns Nothing.
    ''' </summary>
    Public Function Anzeigen()

    End Function


    ''' <summary>
    ''' Builds the query in one of two shapes. With no grouping field it is a plain select of
    ''' eAuswahl rows 2 to 15. Otherwise it groups with three sums and can become a TRANSFORM ...
    ''' PIVOT crosstab, the Access/Jet crosstab syntax. The form is disabled while this runs, and
    ''' each explicit exit after that point re-enables it. The early demo and database checks exit
    ''' before disabling.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        'Gruppierung
        Dim strCall, strFeldGruppe1, strFeldGruppe2, strFeldGruppe3, strFeld3D As String
        Dim strFuellWerte(20), strGroup, strGroup1, strGroup2, strGroup3, strGrup3D, strGroup4, strGroup5 As String
        Dim vspalten As Object
        Dim i, iAnz, iIndex, iPar, iKey, iSpalte As Integer
        Dim dSumme As Double
        Dim sUeber As String
        Dim bqs As Boolean
        Dim bey As Boolean

        'Prüfungen
        If bZAMDemo Then
            MsgBox(strGlobalText(5, 40))
            Exit Sub
        End If

        If Len(strHauptdatenbank) = 0 Then
            MsgBox(strGlobalText(8, 58))
            Exit Sub 'keine Datenbank
        End If

        'Formular sperren
        Sperren_Freigeben(False)

        ' b3D becomes True again only when a crosstab is built below.
        b3D = False
        bNum = False

        ' The plain select lists eAuswahl rows 2 through iPar, which is 14 columns.
        iPar = 15

        ' Turns the grid's filter bar off before new data arrives.
        C1TrueDBGrid1.FilterActive = False


        'Auswahltexte leeren
        For i = 1 To 10
            strAuswahlText(i) = ""
        Next i

        Cursor = Cursors.WaitCursor


        '*** DATEN AUSLESEN
        iAnz = 0
        ' SelectedIndex + 1 turns the list position into the 1-based eAuswahl row. Column 3 of
        ' eAuswahl is the field put into SQL, and column 1 is its display caption.
        strFeldGruppe1 = eAuswahl(ComboBox1.SelectedIndex + 1, 3)
        strFeldGruppe2 = eAuswahl(ComboBox2.SelectedIndex + 1, 3)
        strFeldGruppe3 = eAuswahl(ComboBox3.SelectedIndex + 1, 3)
        strFeld3D = eAuswahl(ComboBox4.SelectedIndex + 1, 3)

        strGroup3 = eAuswahl(ComboBox8.SelectedIndex + 1, 3)
        strGroup4 = eAuswahl(ComboBox9.SelectedIndex + 1, 3)
        strGroup5 = eAuswahl(ComboBox10.SelectedIndex + 1, 3)

        ' Each chosen list adds "Text, ". With two lists set to A and B, strGroup is "A, B, ". The
        ' Mid below cuts the last two characters, giving "A, B".
        strGroup = ""
        If ComboBox1.SelectedIndex > 0 Then strGroup = strGroup + ComboBox1.Text + ", "
        If ComboBox2.SelectedIndex > 0 Then strGroup = strGroup + ComboBox2.Text + ", "
        If ComboBox3.SelectedIndex > 0 Then strGroup = strGroup + ComboBox3.Text + ", "

        If ComboBox8.SelectedIndex > 0 Then strGroup = strGroup + ComboBox8.Text + ", "
        If ComboBox9.SelectedIndex > 0 Then strGroup = strGroup + ComboBox9.Text + ", "
        If ComboBox10.SelectedIndex > 0 Then strGroup = strGroup + ComboBox10.Text + ", "

        If Len(strGroup) > 0 Then strAuswahlText(1) = strGlobalText(8, 59) + " " + Mid(strGroup, 1, Len(strGroup) - 2)

        ' A crosstab field records its text and the chosen sum, for example "<label> F (Menge)".
        If ComboBox4.SelectedIndex > 0 Then
            strAuswahlText(2) = strGlobalText(8, 60) + " " + ComboBox4.Text + " (" + ComboBox11.Text + ")"
            strAuswahlText(6) = ComboBox11.Text
        End If

        '**************************************
        'Filterungen

        Dim strWo, strFeldFilter, strSort, strDummy, strDummy2, strFTextEreg As String
        Dim iFTextEreg As Integer

        strSort = ""

        'Filter Text
        iFTextEreg = ComboBox5.SelectedIndex + 1
        ' Position 0 (value 1) yields no field, so the first entry means "no text filter". Values
        ' 2 to 12 pick eAuswahl row n, column 3. With no selection (value 0) the field also stays
        ' empty.
        Select Case iFTextEreg
            Case 0
                strFeldFilter = ""
            Case 1
                strFeldFilter = ""
            Case 2
                strFeldFilter = eAuswahl(2, 3)
            Case 3
                strFeldFilter = eAuswahl(3, 3)
            Case 4
                strFeldFilter = eAuswahl(4, 3)
            Case 5
                strFeldFilter = eAuswahl(5, 3)
            Case 6
                strFeldFilter = eAuswahl(6, 3)
            Case 7
                strFeldFilter = eAuswahl(7, 3)
            Case 8
                strFeldFilter = eAuswahl(8, 3)
            Case 9
                strFeldFilter = eAuswahl(9, 3)
            Case 10
                strFeldFilter = eAuswahl(10, 3)

            Case 11
                strFeldFilter = eAuswahl(11, 3)

            Case 12
                strFeldFilter = eAuswahl(12, 3)

        End Select



        strWo = ""

        ' An empty bound takes the other bound, so one value becomes a one-value range. If only
        ' TextBox9 holds "003", the query gets filiale >= '003' and filiale <= '003'. TextBox6 and
        ' TextBox12 are the lower bounds, TextBox5 and TextBox11 the upper ones.
        If Len(TextBox8.Text) = 0 Then TextBox8.Text = TextBox9.Text
        If Len(TextBox9.Text) = 0 Then TextBox9.Text = TextBox8.Text


        If Len(TextBox6.Text) = 0 Then TextBox6.Text = TextBox5.Text
        If Len(TextBox5.Text) = 0 Then TextBox5.Text = TextBox6.Text

        If Len(TextBox12.Text) = 0 Then TextBox12.Text = TextBox11.Text
        If Len(TextBox11.Text) = 0 Then TextBox11.Text = TextBox12.Text

        ' The dates pass when both are empty or both parse as dates. A single invalid date clears
        ' both fields, shows a message and ends the run.
        If Len(TextBox5.Text) + Len(TextBox6.Text) > 0 AndAlso (Not IsDate(TextBox5.Text) Or Not IsDate(TextBox6.Text)) Then
            Cursor = Cursors.Default
            MsgBox(strGlobalText(8, 61))

            TextBox5.Text = ""
            TextBox6.Text = ""

            Sperren_Freigeben(True)
            Exit Sub
        End If

        'WerteText
        If Len(strFeldFilter) > 0 And Len(TextBox15.Text) > 0 Then

            strDummy = "" : strDummy2 = " = "

            ' The checked CheckBox1 turns LIKE into NOT LIKE in SQL and "=" into "<>" in the
            ' summary text.
            If CheckBox1.CheckState = CheckState.Checked Then
                strDummy = " not" : strDummy2 = " <> "
            End If

            ' When HoleSuchStringJoker returns a non-empty expression, it replaces the LIKE clause
            ' entirely. Both calls pass the same arguments.
            If HoleSuchStringJoker(TextBox15.Text, strFeldFilter, strDummy) <> "" Then
                strFTextEreg = HoleSuchStringJoker(TextBox15.Text, strFeldFilter, strDummy)
                strWo = " where " + strFTextEreg
                strAuswahlText(3) += ComboBox5.Text + strDummy2 + TextBox15.Text + ", "
            Else
                ' "*" becomes the SQL wildcard "%" and single quotes are doubled. Input Mül* gives
                ' like 'Mül%', and O'B gives like 'O''B'.
                strWo = " where " + strFeldFilter + strDummy + " like '" _
                    + Replace(ErsetzeZeichen(TextBox15.Text, "*", "%"), "'", "''") + "'"
                strAuswahlText(3) += ComboBox5.Text + strDummy2 + TextBox15.Text + ", "
            End If


        End If

        'Filiale ab
        If Len(TextBox9.Text) > 0 Then

            ' A non-empty result from HoleSuchString replaces the range with its own expression.
            ' The third argument is "'" here, where filiale is compared as quoted text; kasse and
            ' datum pass an empty string.
            If HoleSuchString(TextBox9.Text, "filiale", "'") <> "" Then
                strFTextEreg = HoleSuchString(TextBox9.Text, "filiale", "'")
                If Len(strWo) = 0 Then
                    strWo += " where " + strFTextEreg
                Else
                    strWo += " and " + strFTextEreg
                End If
                strAuswahlText(3) += strGlobalText(8, 78) + " " + TextBox9.Text + ", "
            Else
                If Len(strWo) = 0 Then
                    ' Text range from TextBox9 (lower) to TextBox8 (upper), with quotes doubled.
                    strWo += " where filiale >= '" + Replace(TextBox9.Text, "'", "''") + "' and filiale <= '" + Replace(TextBox8.Text, "'", "''") + "'"
                Else
                    strWo += " and filiale >= '" + Replace(TextBox9.Text, "'", "''") + "' and filiale <= '" + Replace(TextBox8.Text, "'", "''") + "'"
                End If
                strAuswahlText(3) += strGlobalText(8, 63) + " " + TextBox9.Text + " " + strGlobalText(8, 64) + " " + TextBox8.Text + ", "
            End If
        End If

        'Kasse ab
        If Len(TextBox12.Text) > 0 Then

            If HoleSuchString(TextBox12.Text, "kasse", "") <> "" Then
                strFTextEreg = HoleSuchString(TextBox12.Text, "kasse", "")
                If Len(strWo) = 0 Then
                    strWo += " where " + strFTextEreg
                Else
                    strWo += " and " + strFTextEreg
                End If
                strAuswahlText(3) += strGlobalText(8, 77) + " " + TextBox12.Text + ", "
            Else
                If Len(strWo) = 0 Then
                    ' Val reads the leading numeric part and gives 0 for text without one, so
                    ' "12abc" becomes 12 and "x" becomes 0. Trim removes the space that Str puts
                    ' in front of positive numbers.
                    strWo += " where kasse >= " + Trim(Str(Val(TextBox12.Text))) + " and kasse <= " + Trim(Str(Val(TextBox11.Text)))
                Else
                    strWo += " and kasse >= " + Trim(Str(Val(TextBox12.Text))) + " and kasse <= " + Trim(Str(Val(TextBox11.Text)))
                End If
                strAuswahlText(3) += strGlobalText(8, 65) + " " + TextBox12.Text + " " + strGlobalText(8, 66) + " " + _
                                    TextBox11.Text + ", "
            End If
        End If
        'Datum ab
        If Len(TextBox5.Text) > 0 Then

            If HoleSuchString(TextBox5.Text, "datum", "") <> "" Then
                strFTextEreg = HoleSuchString(TextBox5.Text, "datum", "")
                If Len(strWo) = 0 Then
                    strWo += " where " + strFTextEreg
                Else
                    strWo += " and " + strFTextEreg
                End If
                strAuswahlText(3) += strGlobalText(8, 79) + " " + TextBox5.Text + ", "
            Else
                If Len(strWo) = 0 Then
                    ' strSQLDatum turns each box into a date literal. TextBox6 is the lower bound
                    ' and TextBox5 the upper. Plain assignment equals += here, since strWo is
                    ' empty in this branch.
                    strWo = " where bestelldatum >= " + strSQLDatum(TextBox6.Text) + _
                        " and bestelldatum <= " + strSQLDatum(TextBox5.Text)
                Else
                    strWo += " and bestelldatum >= " + strSQLDatum(TextBox6.Text) + _
                        " and bestelldatum <= " + strSQLDatum(TextBox5.Text)
                End If
                strAuswahlText(3) += strGlobalText(8, 67) + " " + TextBox6.Text + " " + strGlobalText(8, 68) + " " + _
                                    TextBox5.Text + ", "
            End If
        End If

        ' Prefixes the filter text with its label and drops the trailing ", ".
        If Len(strAuswahlText(3)) > 0 Then strAuswahlText(3) = strGlobalText(8, 62) + " " + _
                                        Mid(strAuswahlText(3), 1, Len(strAuswahlText(3)) - 2)

        '*******************************************************

        strAuswahlText(5) = ""
        ' Joins the non-empty slots 1 to 4 with " / ", then cuts the final three characters, so "G
        ' / F / " becomes "G / F".
        For i = 1 To 4
            If Len(strAuswahlText(i)) > 0 Then strAuswahlText(5) += strAuswahlText(i) + " / "
        Next
        If Len(strAuswahlText(5)) > 0 Then strAuswahlText(5) = Mid(strAuswahlText(5), 1, Len(strAuswahlText(5)) - 3)


        ' sUeber keeps the WHERE part for the unfiltered-query check further down.
        sUeber = strWo
        'sort


        If Len(strSort) > 0 Then
            If Len(strWo) = 0 Then
                strWo = " where " + strSort
            Else
                strWo += " and " + strSort
            End If
        End If


        '*** SQLBefehl zusammenstellen
        strGroup1 = ""
        If Len(strFeldGruppe1) > 0 Then
            strGroup1 = strGroup1 + strFeldGruppe1 + ", "
            iAnz = iAnz + 1
            vspalten += eAuswahl(ComboBox1.SelectedIndex + 1, 1) + ";"
        End If

        If Len(strFeldGruppe2) > 0 Then
            strGroup1 = strGroup1 + strFeldGruppe2 + ", "
            iAnz = iAnz + 1
            vspalten += eAuswahl(ComboBox2.SelectedIndex + 1, 1) + ";"
        End If

        If Len(strFeldGruppe3) > 0 Then
            strGroup1 = strGroup1 + strFeldGruppe3 + ", "
            iAnz = iAnz + 1
            vspalten += eAuswahl(ComboBox3.SelectedIndex + 1, 1) + ";"
        End If

        If Len(strGroup3) > 0 Then
            strGroup1 = strGroup1 + strGroup3 + ", "
            iAnz = iAnz + 1
            vspalten += eAuswahl(ComboBox8.SelectedIndex + 1, 1) + ";"
        End If

        If Len(strGroup4) > 0 Then
            strGroup1 = strGroup1 + strGroup4 + ", "
            iAnz = iAnz + 1
            vspalten += eAuswahl(ComboBox9.SelectedIndex + 1, 1) + ";"
        End If

        If Len(strGroup5) > 0 Then
            strGroup1 = strGroup1 + strGroup5 + ", "
            iAnz = iAnz + 1
            vspalten += eAuswahl(ComboBox10.SelectedIndex + 1, 1) + ";"
        End If


        ' iGrafStart is a global holding the number of leading grouping columns.
        iGrafStart = iAnz

        'letztes Komma loeschen
        If Len(strGroup1) > 2 Then
            strGroup1 = Mid(strGroup1, 1, Len(strGroup1) - 2)
        End If

        '3D Dummy füllen
        strGroup2 = ""
        strGrup3D = ""

        ' A crosstab needs at least one grouping field; otherwise a message ends the run. The
        ' pivot field's distinct values become extra columns holding the chosen sum. With no
        ' ComboBox11 selection, the Case Else branch sums Gesamtpreis as GSumme0.
        If Len(strFeld3D) > 0 Then
            If Len(strFeldGruppe1) + Len(strFeldGruppe2) + Len(strFeldGruppe3) + Len(strGroup3) + Len(strGroup4) + Len(strGroup5) > 0 Then
                Select Case ComboBox11.SelectedIndex
                    Case 0
                        strGroup2 = "Transform Sum(Menge) as GSumme0 "
                    Case 1
                        strGroup2 = "Transform Sum(Einzel_ek) as GSumme1 "
                    Case 2
                        strGroup2 = "Transform Sum(Gesamtpreis) as GSumme2 "
                    Case Else
                        strGroup2 = "Transform Sum(Gesamtpreis) as GSumme0 "
                End Select
                strGrup3D = " PIVOT " + strFeld3D
                b3D = True
                b3DAuswahl = eAuswahl(ComboBox4.SelectedIndex + 1, 1)
            Else
                Cursor = Cursors.Default
                MsgBox(strGlobalText(8, 69))
                Sperren_Freigeben(True)
                Exit Sub
            End If
        End If

        ' Without grouping the statement is "select f2, f3, ..., f15 from Bestellungen" followed
        ' by strWo. The loop writes rows 2 to 14 with ", " and row 15 closes the list. iAnz ends
        ' at 14, and vspalten holds all 14 captions.
        If Len(strGroup1 + strGroup2 + strGrup3D) = 0 Then
            strCall = "select "
            For i = 2 To iPar - 1
                iSpalte = i : strCall = strCall & eAuswahl(iSpalte, 3) & ", "
                iAnz = iAnz + 1
                vspalten += eAuswahl(iSpalte, 1) + ";"

            Next i
            strCall = strCall + eAuswahl(iPar, 3)
            iAnz = iAnz + 1
            vspalten += eAuswahl(iPar, 1) + ";"
            strCall = strCall + " from Bestellungen" + strWo

            bqs = True

        Else
            ' Grouped form, for example "select A, B, sum(Menge) AS x, sum(Einzel_ek) AS y,
            ' sum(Gesamtpreis) AS z from Bestellungen where ... group by A, B". In a crosstab it
            ' is wrapped by TRANSFORM before it and PIVOT after it. The aliases come from
            ' strGlobalText(8, 74..76), and the formatting below looks columns up by those names.
            strCall = strGroup2 + "select " + strGroup1 + ", sum(Menge) AS " + _
                    strGlobalText(8, 74) + ", sum(Einzel_ek) AS  " + _
                        strGlobalText(8, 75) + ", sum(Gesamtpreis) AS  " + _
                            strGlobalText(8, 76) + " from Bestellungen " + strWo + " group by " + strGroup1 + strGrup3D
            bqs = False
        End If

        ' A query with neither WHERE nor GROUP BY would read the whole table. The confirmation's
        ' default button is No.
        bey = False
        If InStr(sUeber, " where ") = 0 And InStr(strCall, " group by ") = 0 Then
            bey = True
        End If

        If bey Then
            strDummy = " "
            Cursor = Cursors.Default
            If MsgBox(strGlobalText(8, 70) + strDummy + strGlobalText(8, 71), MsgBoxStyle.YesNo + _
                MsgBoxStyle.DefaultButton2) = MsgBoxResult.Yes Then
                'weiter zur Abfrage
            Else
                Sperren_Freigeben(True)
                Exit Sub
            End If

            Cursor = Cursors.WaitCursor
        End If


        ' When G_DOEVENTS_AKTIV is set, pending window messages are processed so cursor and status
        ' text can repaint before the query.
        If G_DOEVENTS_AKTIV Then Application.DoEvents()

        StatusBar1.Text = strGlobalText(8, 72)

        ' DatenSammler runs strCall against strHauptdatenbank and fills the grid given as
        ' AnzeigeObj. On bDatFehler, the grid's columns and rows are cleared and the run ends.
        Dim DatSamm1 As New Datenzugriff.DatenSammler

        With DatSamm1
            .Datenbank = strHauptdatenbank
            .Tabelle = "Bestellungen"
            .SQLVerbindung = strCall
            .AnzeigeObj = C1TrueDBGrid1
            .Verbinden()

            If .bDatFehler Then

                Cursor = Cursors.Default
                StatusBar1.Text = ""
                Sperren_Freigeben(True)

                C1TrueDBGrid1.ClearFields()
                C1TrueDBGrid1.Splits(0).Rows.Clear()

                Exit Sub

            End If
        End With

        'Spalten benennen
        For i = 1 To C1TrueDBGrid1.Columns.Count
            ' Only the first iAnz columns take captions from vspalten; HoleEintrag picks the i-th
            ' ";"-separated entry. Sum and pivot columns keep the names from the query. Every
            ' column is left-aligned and sized here, and numeric ones are realigned further down.
            If i <= iAnz Then
                C1TrueDBGrid1.Columns(i - 1).Caption = HoleEintrag(vspalten, i, ";")

            End If
            C1TrueDBGrid1.Splits(0).DisplayColumns(i - 1).Style.HorizontalAlignment = AlignHorzEnum.Near
            C1TrueDBGrid1.Splits(0).DisplayColumns(i - 1).AutoSize()
        Next i

        ' In the plain select, the captions of eAuswahl rows 13 to 15 name the last three columns.
        ' Those three are formatted as numbers.
        strFuellWerte(1) = eAuswahl(13, 1)
        strFuellWerte(2) = eAuswahl(14, 1)
        strFuellWerte(3) = eAuswahl(15, 1)

        iKey = 3
        iIndex = iKey

        ' When a named column does not exist, the lookup throws. The empty Catch skips the rest of
        ' this formatting and the method continues.
        Try
            If bqs = True Then
                For i = 1 To iKey
                    C1TrueDBGrid1.Columns(strFuellWerte(i)).NumberFormat = "Standard"
                    C1TrueDBGrid1.Splits(0).DisplayColumns(strFuellWerte(i)).Style.HorizontalAlignment = AlignHorzEnum.Far

                Next

            Else
                With C1TrueDBGrid1
                    .Columns(strGlobalText(8, 74)).NumberFormat = "Standard"
                    .Splits(0).DisplayColumns(strGlobalText(8, 74)).Style.HorizontalAlignment = AlignHorzEnum.Far

                    .Columns(strGlobalText(8, 75)).NumberFormat = "Standard"
                    .Splits(0).DisplayColumns(strGlobalText(8, 75)).Style.HorizontalAlignment = AlignHorzEnum.Far

                    .Columns(strGlobalText(8, 76)).NumberFormat = "Standard"
                    .Splits(0).DisplayColumns(strGlobalText(8, 76)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End With

            End If

        Catch ex As Exception

        End Try

        C1TrueDBGrid1.ColumnFooters = True

        ' Column 0's footer carries a label, and the loops below put totals under the numeric
        ' columns.
        C1TrueDBGrid1.Columns(0).FooterText = strGlobalText(8, 73)

        ' Grouped results total every column after the grouping columns, which covers the three
        ' sums and any pivot columns. Non-numeric cells such as empty crosstab cells are skipped.
        ' With the format "#,0.00", a total of 1234.5 shows as 1,234.50, using the current
        ' culture's separators.
        If bqs = False Then
            For iSpalte = 1 To C1TrueDBGrid1.Columns.Count
                If iSpalte > iAnz Then
                    dSumme = 0
                    For i = 0 To C1TrueDBGrid1.Splits(0).Rows.Count - 1

                        If IsNumeric(C1TrueDBGrid1.Columns(iSpalte - 1).CellValue(i)) Then
                            dSumme = dSumme + CDbl(C1TrueDBGrid1.Columns(iSpalte - 1).CellValue(i))
                        End If
                    Next i

                    C1TrueDBGrid1.Columns(iSpalte - 1).FooterText = Format(dSumme, "#,0.00")

                    C1TrueDBGrid1.Splits(0).DisplayColumns(iSpalte - 1).FooterStyle.HorizontalAlignment = AlignHorzEnum.Far
                    C1TrueDBGrid1.Splits(0).DisplayColumns(iSpalte - 1).FooterStyle.WrapText = True
                End If
            Next


        Else
            ' The plain select totals only the three columns named in strFuellWerte.
            For iSpalte = 1 To iIndex
                dSumme = 0
                For i = 0 To C1TrueDBGrid1.Splits(0).Rows.Count - 1
                    If IsNumeric(C1TrueDBGrid1.Columns(strFuellWerte(iSpalte)).CellValue(i)) Then
                        dSumme = dSumme + CDbl(C1TrueDBGrid1.Columns(strFuellWerte(iSpalte)).CellValue(i))
                    End If

                Next i
                C1TrueDBGrid1.Columns(strFuellWerte(iSpalte)).FooterText = Format(dSumme, "#,0.00")
                C1TrueDBGrid1.Splits(0).DisplayColumns(strFuellWerte(iSpalte)).FooterStyle.HorizontalAlignment = AlignHorzEnum.Far
                C1TrueDBGrid1.Splits(0).DisplayColumns(strFuellWerte(iSpalte)).FooterStyle.WrapText = True
            Next

        End If

        Try 'wegen Access geht es nicht immer
            ' eAuswahl column 2 of row 12 is used here as a column name.
            C1TrueDBGrid1.Columns(eAuswahl(12, 2)).NumberFormat = "Short Date"
        Catch ex As Exception

        End Try

        If Not bqs Then
            For i = 1 To C1TrueDBGrid1.Columns.Count
                ' Columns after iAnz + 3 are the pivot columns, because the grouping columns and
                ' the three sums come first. With two grouping fields that means columns 6 onward.
                If i > iAnz + 3 Then
                    C1TrueDBGrid1.Columns(i - 1).NumberFormat = "Standard"
                    C1TrueDBGrid1.Splits(0).DisplayColumns(i - 1).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                C1TrueDBGrid1.Splits(0).DisplayColumns(i - 1).AutoSize()

            Next i
        End If

        Cursor = Cursors.Default
        StatusBar1.Text = ""

        Sperren_Freigeben(True)

    End Sub

    ''' <summary>
    ''' DatenFuellen loads the query into objDSet1, storing the result in the global bErg, which
    ''' then decides the return value. On success the grid is bound to the table named strTabelle
    ''' and True is returned; otherwise False. A failure when turning the filter bar on is ignored.
    ''' </summary>
    Public Function GridFuellen(ByVal strSQLAuswahl As String, ByVal strTabelle As String)


        bErg = DatenFuellen(strSQLAuswahl, strTabelle, 1) 'bErg wird bei Schreibarbeiten benötigt

        GridFuellen = False

        If bErg Then

            C1TrueDBGrid1.DataSource = objDSet1
            C1TrueDBGrid1.DataMember = strTabelle
            GridFuellen = True
            Try
                C1TrueDBGrid1.FilterActive = True
            Catch ex As Exception

            End Try
        End If

    End Function


    ''' <summary>
    ''' Setting the form's Enabled also blocks input to every child control. bwas is converted to
    ''' Boolean.
    ''' </summary>
    Sub Sperren_Freigeben(ByVal bwas As Object)

        Enabled = bwas

    End Sub

    Private Sub C1TrueDBGrid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.Click

    End Sub

    ''' <summary>
    ''' Loads the configuration chosen in ComboBox6. Position 0 resets the panel instead.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        'Laden 
        EKonfigInOut("in", ComboBox6.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Saves under the chosen number. Position 0 writes nothing, because EKonfigInOut saves only
    ''' for numbers above zero.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        'Speichern

        EKonfigInOut("out", ComboBox6.SelectedIndex)

    End Sub

    ''' <summary>
    ''' Reads or writes EKonfig&lt;n&gt;.ini in strVorlagenVerzeichnis, for example EKonfig3.ini.
    ''' Mode "in" loads every key into the controls, any other mode starting with "in" reads only
    ''' the name key 14 into eSaveText(n), and any other mode saves. Each line is "key=value". Keys
    ''' 1 to 5 are ComboBox1 to 5, 6/7 TextBox6/5, 8/9 TextBox9/8, 10/11 TextBox12/11, 12 TextBox15,
    ''' 13 ComboBox7, 14 the name, 15 to 17 ComboBox8 to 10, 18 CheckBox1, 19 ComboBox11.
    ''' </summary>
    Public Sub EKonfigInOut(ByVal strWas As String, ByVal iAuswahl As Integer)

        'Laden und speichern 
        Dim strsaveFile, strText, strDummy As String
        Dim StreamRead As System.IO.StreamReader
        Dim streamWrite As System.IO.StreamWriter
        Dim file As System.IO.FileStream
        Dim iIndex As Integer

        strsaveFile = "EKonfig" + Trim(Str(iAuswahl)) + ".ini"

        If Mid(strWas, 1, 2) = "in" Then
            'laden

            If strWas = "in" And iAuswahl = 0 Then 'Nullsetzen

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

            ' A missing or unreadable file ends the call silently and leaves the controls
            ' unchanged.
            Try
                'Datei öffnen 
                file = System.IO.File.OpenRead(strVorlagenVerzeichnis + strsaveFile)

            Catch ex As Exception
                Exit Sub
            End Try

            ' Reads with the same Encoding.Default that the save branch writes with.
            StreamRead = New System.IO.StreamReader(file, System.Text.Encoding.Default)

            strText = StreamRead.ReadLine
            Do Until strText Is Nothing

                If Len(strText) > 0 Then

                    ' The key is the number before the first "=". The value is everything after
                    ' that "=", so a value may itself contain "=".
                    iIndex = CInt(Mid(strText, 1, InStr(1, strText, "=") - 1))

                    If strWas = "in" Then

                        Select Case iIndex

                            Case 1
                                ' The value text is converted to Integer for SelectedIndex. Key 14
                                ' is not applied in full-load mode.
                                ComboBox1.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)
                            Case 2
                                ComboBox2.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)
                            Case 3
                                ComboBox3.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)
                            Case 4
                                ComboBox4.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)
                            Case 5
                                ComboBox5.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)


                            Case 6
                                TextBox6.Text = Mid(strText, InStr(1, strText, "=") + 1)

                            Case 7
                                TextBox5.Text = Mid(strText, InStr(1, strText, "=") + 1)

                            Case 8

                                TextBox9.Text = Mid(strText, InStr(1, strText, "=") + 1)
                            Case 9

                                TextBox8.Text = Mid(strText, InStr(1, strText, "=") + 1)
                            Case 10

                                TextBox12.Text = Mid(strText, InStr(1, strText, "=") + 1)
                            Case 11
                                TextBox11.Text = Mid(strText, InStr(1, strText, "=") + 1)


                            Case 12
                                TextBox15.Text = Mid(strText, InStr(1, strText, "=") + 1)


                            Case 13
                                ComboBox7.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)

                            Case 15
                                ComboBox8.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)
                            Case 16
                                ComboBox9.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)
                            Case 17
                                ComboBox10.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)

                            Case 18

                                ' CheckState is saved as its number, 0, 1 or 2, and converted back
                                ' here.
                                CheckBox1.CheckState = Mid(strText, InStr(1, strText, "=") + 1)


                            Case 19

                                ComboBox11.SelectedIndex = Mid(strText, InStr(1, strText, "=") + 1)


                        End Select

                    Else
                        'Einlesen normal
                        If iIndex = 14 Then
                            eSaveText(iAuswahl) = Mid(strText, InStr(1, strText, "=") + 1)
                        End If

                    End If

                End If

                strText = StreamRead.ReadLine

            Loop

            ' Closing the reader also closes the underlying FileStream.
            StreamRead.Close()
            StreamRead = Nothing
            file = Nothing

        Else
            'Schreiben in
            'File Speichern
            If iAuswahl > 0 Then


                ' FileMode.Create replaces an existing file of the same number.
                file = New System.IO.FileStream(strVorlagenVerzeichnis + strsaveFile, System.IO.FileMode.Create)
                streamWrite = New System.IO.StreamWriter(file, System.Text.Encoding.Default)

                streamWrite.WriteLine("1=" & ComboBox1.SelectedIndex)
                streamWrite.WriteLine("2=" & ComboBox2.SelectedIndex)
                streamWrite.WriteLine("3=" & ComboBox3.SelectedIndex)
                streamWrite.WriteLine("4=" & ComboBox4.SelectedIndex)
                streamWrite.WriteLine("5=" & ComboBox5.SelectedIndex)

                streamWrite.WriteLine("6=" + TextBox6.Text)
                streamWrite.WriteLine("7=" + TextBox5.Text)
                streamWrite.WriteLine("8=" + TextBox9.Text)
                streamWrite.WriteLine("9=" + TextBox8.Text)
                streamWrite.WriteLine("10=" + TextBox12.Text)
                streamWrite.WriteLine("11=" + TextBox11.Text)
                streamWrite.WriteLine("12=" + TextBox15.Text)


                streamWrite.WriteLine("13=" & ComboBox7.SelectedIndex)

                ' Key 14 is written only when TextBox1 has text. Without it, the saved file has no
                ' name, and the next start shows the slot as "Konfig. n". A name of only blanks is
                ' written as it is, but it shows as "Konfig. n".
                If Len(TextBox1.Text) > 0 Then

                    streamWrite.WriteLine("14=" + TextBox1.Text)
                    strDummy = TextBox1.Text

                    If Len(Trim(strDummy)) = 0 Then strDummy = "Konfig. " + Trim(Str(iAuswahl))

                    eSaveText(iAuswahl) = strDummy
                    ' Renaming ComboBox6's item at iAuswahl works because its position 0 holds the
                    ' blank entry.
                    ComboBox6.Items(iAuswahl) = strDummy
                    TextBox1.Text = ""
                End If
                streamWrite.WriteLine("15=" & ComboBox8.SelectedIndex)
                streamWrite.WriteLine("16=" & ComboBox9.SelectedIndex)
                streamWrite.WriteLine("17=" & ComboBox10.SelectedIndex)
                streamWrite.WriteLine("18=" & CheckBox1.CheckState)

                streamWrite.WriteLine("19=" & ComboBox11.SelectedIndex)

                ' Closing the writer flushes the lines and closes the file.
                streamWrite.Close()
                streamWrite = Nothing
                file = Nothing


            End If
        End If

    End Sub

    ''' <summary>
    ''' iKalStart2 records which date box opened the calendar: 1 fills TextBox6, 2 fills TextBox5.
    ''' Focus then moves to the next field. In a single-line If, the statement after ":" also runs
    ''' only when the condition holds.
    ''' </summary>
    Private Sub MonthCalendar1_DateSelected(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected
        KalDatum = MonthCalendar1.SelectionStart
        MonthCalendar1.Visible = False
        If iKalStart2 = 1 Then TextBox6.Text = KalDatum : TextBox5.Focus()
        If iKalStart2 = 2 Then TextBox5.Text = KalDatum : TextBox9.Focus()

    End Sub

    ''' <summary>
    ''' Each double-click toggles the calendar's visibility. iKalStart2 is set even when the
    ''' calendar is being hidden.
    ''' </summary>
    Private Sub TextBox6_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.DoubleClick

        Dim b As Boolean

        b = True
        If MonthCalendar1.Visible = True Then b = False
        MonthCalendar1.Visible = b

        iKalStart2 = 1


    End Sub

    Private Sub TextBox5_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.DoubleClick

        Dim b As Boolean

        b = True
        If MonthCalendar1.Visible = True Then b = False
        MonthCalendar1.Visible = b

        iKalStart2 = 2

    End Sub

    ''' <summary>
    ''' Sets the captions of labels, buttons and menu items from section 8 of strGlobalText.
    ''' </summary>
    Public Sub TextBox_Form9(ByVal f As Form9)

        f.Label1.Text = strGlobalText(8, 2)
        f.Label2.Text = strGlobalText(8, 3)
        f.Label10.Text = strGlobalText(8, 4)
        f.Label3.Text = strGlobalText(8, 5)
        f.Label9.Text = strGlobalText(8, 6)
        f.Label8.Text = strGlobalText(8, 7)

        f.Button9.Text = strGlobalText(8, 9)
        f.Button8.Text = strGlobalText(8, 10)

        f.Button4.Text = strGlobalText(8, 11)

        f.MHilfeToolStripMenuItem.Text = strGlobalText(8, 20)
        f.MHilfeToolStripMenuItem.ToolTipText = strGlobalText(8, 21)
        f.ExportToolStripMenuItem.Text = strGlobalText(8, 14)
        f.ExportToolStripMenuItem.ToolTipText = strGlobalText(8, 15)
        f.DruckenToolStripMenuItem.Text = strGlobalText(8, 16)
        f.DruckenToolStripMenuItem.ToolTipText = strGlobalText(8, 17)
        f.MMenueanausToolStripMenuItem.Text = strGlobalText(8, 18)
        f.MMenueanausToolStripMenuItem.ToolTipText = strGlobalText(8, 19)
        f.MSchliessenToolStripMenuItem.Text = strGlobalText(8, 12)
        f.MSchliessenToolStripMenuItem.ToolTipText = strGlobalText(8, 13)

        f.ToolsToolStripMenuItem.Text = strGlobalText(8, 80)


    End Sub

    ''' <summary>
    ''' Places Panel2 at the right edge and lets the grid fill the remaining width, both directly
    ''' under the menu strip. With Width 1200, Panel2 246 and G_iAUSWERTUNGSPOSHORIZ 20, Panel2.Left
    ''' and the grid width are both 934; with the panel collapsed, the grid width is 1180.
    ''' </summary>
    Public Sub FormSizing(ByVal F As Form9)

        F.SuspendLayout()

        F.Panel2.Left = F.Width - F.Panel2.Width - G_iAUSWERTUNGSPOSHORIZ
        F.C1TrueDBGrid1.Width = F.Width - F.Panel2.Width - G_iAUSWERTUNGSPOSHORIZ

        F.C1TrueDBGrid1.Top = F.MenuStrip1.Height
        F.Panel2.Top = F.MenuStrip1.Height

        ' Grid height is the form height minus the status bar, the menu strip and
        ' G_iAUSWERTUNGSPOSVERT.
        F.C1TrueDBGrid1.Height = F.Height - F.StatusBar1.Height - F.MenuStrip1.Height - G_iAUSWERTUNGSPOSVERT

        F.ResumeLayout()

    End Sub

    ''' <summary>
    ''' Resizing the form repeats the layout computed in FormSizing.
    ''' </summary>
    Private Sub Form9_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        FormSizing(Me)

    End Sub

    Private Sub TextBox6_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox6.LostFocus
        ' Pruefe_Eingabe checks the box as "Datum" and stores its result in the global
        ' strTextFeldEingabePruefungsErg. The kasse boxes use "iZahl".
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox6, "Datum")

    End Sub

    Private Sub TextBox5_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox5.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox5, "Datum")

    End Sub

    Private Sub TextBox12_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox12.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox12, "iZahl")

    End Sub

    Private Sub TextBox11_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox11.LostFocus
        strTextFeldEingabePruefungsErg = Pruefe_Eingabe(TextBox11, "iZahl")

    End Sub

    ''' <summary>
    ''' The footer totals are computed once after the query and do not follow grid filtering. The
    ''' next Button4 run turns footers back on.
    ''' </summary>
    Private Sub C1TrueDBGrid1_FilterChange(ByVal sender As Object, ByVal e As System.EventArgs) Handles C1TrueDBGrid1.FilterChange
        'Gewünscht: Bei Filterung Summenzeile entfernen

        C1TrueDBGrid1.ColumnFooters = False


    End Sub

    Private Sub ExportToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExportToolStripMenuItem.Click
        ' Same export as toolbar Tag 2.
        EExport()

    End Sub

    Private Sub MHilfeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MHilfeToolStripMenuItem.Click
        HilfeAnzeigen(Me, "Bestellungen anzeigen", 3)

    End Sub

    Private Sub MMenueanausToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MMenueanausToolStripMenuItem.Click
        ' Same panel toggle as toolbar Tag 4.
        If Panel2.Width > 0 Then
            Panel2.Width = 0
            Panel2.Enabled = False
        Else
            Panel2.Width = 246
            Panel2.Enabled = True
        End If

    End Sub

    Private Sub MSchliessenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSchliessenToolStripMenuItem.Click
        EClose()

    End Sub

    Private Sub DruckenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckenToolStripMenuItem.Click
        EDruck()

    End Sub

    Private Sub ToolsToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolsToolStripMenuItem.Click

    End Sub

    ''' <summary>
    ''' Click fires after Checked has toggled, so the caption shows the comparison the text filter
    ''' will use. "&lt;&gt;" in blue means negated.
    ''' </summary>
    Private Sub CheckBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.Click
        If CheckBox1.Checked = True Then
            CheckBox1.Text = "<>"
            CheckBox1.ForeColor = Color.Blue
        Else
            CheckBox1.Text = "="
            CheckBox1.ForeColor = Color.Black
        End If

    End Sub

    Private Sub TextBox12_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBox12.TextChanged

    End Sub
End Class
