' Runs an evaluation of the sales table when the start button is clicked. It reads up to six
' grouping columns, an optional pivot column with a value measure, text filters and a sale-type
' choice from the form's controls. From these it builds one SQL statement in one of several
' shapes: a flat listing, a single-level grouped sum, a two-level sum over each Vorgangsnummer, or
' a pivot. DatenBereitstellen is called and then GridFuellen runs the statement, after which the
' grid columns are captioned, formatted and given footer totals. Shared state is written for other
' code: strAuswahlText, Auswahl row 22, b3D, b3DAuswahl, gbl_bSelselected, iGrafStart and glbSQL.
' Option Compare Text makes every = and InStr string test in this file case-insensitive, so
' strWGInfos = "1" or ";6;" lookups ignore letter case.
Option Compare Text
Imports ZentralAuswertung.DatenTools
Imports ZentralAuswertung.Allgemeines
Imports System.Globalization
Imports C1.Win.C1TrueDBGrid
Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    '#######################################################################################################################
    'Buttons
    '#######################################################################################################################

    'Start Button
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim VK0, VK1, VK2, VK3, VK4, filt0, filt1, filt2, filt3, filt4 As String
        Dim VK5, VK6, VK7, VK8, VK9 As String
        Dim filt5, filt6, filt7, filt8, filt9 As String
        ' Several of these names are reused for other purposes later. SQL1 and SQL4 first hold
        ' Auswahl column-5 values and are then overwritten with the final statement and the inner
        ' query. This is only valid because Feld3 is built from them before they are overwritten.
        Dim SQL1, SQL2, SQL3, SQL4, SQL5 As String
        Dim FilterStr As String
        Dim iSpalten, i, ii, iff As Integer
        Dim k3, k2 As Integer
        Dim Gesamtsumme As Double
        Dim bTrans, bgErg As Boolean
        Dim sort(20), SortStr As String
        Dim FieldStr, Feld1, Feld2, Feld3, Feld4, Feld5, strity, filt41, strStringSum As String
        Dim Bedingung, SUMfeld, strPrefix1, strPrefix2, strCaption As String
        Dim strSumSt As String
        Dim SUPERSUMpreis, SUPERSUMpreis1, SUPERSUMpreis2, SUPERSUMpreis3, SUPERSUMpreis4, SUPERSUMpreis5, SUPERSUMpreis6 As String
        Dim BedingungStr, UnionStr, DefaultOrderStr As String
        Dim SpaltenTyp As Integer
        Dim bSUMM As Boolean
        Dim Auswahlliste, Spaltenliste As String
        Dim gMemory As Double
        Dim iRidx, lErr As Long
        Dim iAfter As Integer
        Dim strTextPOPPER, sMsg As String
        Dim strBedingung1, strBedingung2, strGruppierung, strFeldname, strPivot, strWherev As String
        Dim bKeinVerkauf As Boolean
        Dim strBesucher As String
        Dim Btrue As Boolean
        ' strBesucher is used both as a SQL column alias and later as the grid column name it is
        ' looked up by. The two uses must stay identical. Under bFENVIRO it defaults to "Besucher"
        ' unless text 187 is non-empty.
        strBesucher = strGlobalText(1, 185)
        If bFENVIRO Then
            strBesucher = "Besucher"
            If Not Ischnull(strGlobalText(1, 187)) Then strBesucher = strGlobalText(1, 187)
        End If

        ' glbSQL is cleared first, so an aborted run leaves no WHERE clause from the previous run.
        ' It is only filled again at the very end.
        glbSQL = ""
        If bZAMDemo Then
            MsgBox(strGlobalText(5, 40))
            Exit Sub
        End If

        ' An empty strHauptdatenbank means there is nothing to query, so the run stops before any
        ' controls are locked.
        If Len(strHauptdatenbank) = 0 Then
            MsgBox(strGlobalText(1, 32))
            Exit Sub
        End If
        ' Sperren_Freigeben is called with False here. Every later exit path calls it with True,
        ' apart from the normal end during an automatic timer run. Any new Exit Sub added below
        ' this line must do the same.
        Sperren_Freigeben(False)
        ' b3D is reset here and becomes True only when a pivot statement is actually built below.
        b3D = False
        bNum = False

        DGrid1.FilterActive = False

        ' Slots 1 to 10 of strAuswahlText are cleared. Slots 1, 2, 3 and 6 are filled from the
        ' selections below, and slot 5 is rebuilt as the joined summary of slots 1 to 4.
        For iSpalten = 1 To 10
            strAuswahlText(iSpalten) = ""
        Next
        Me.Cursor = Cursors.WaitCursor

        ' iSpalten counts the leading columns whose captions come from Spaltenliste. Later code
        ' uses it to tell label columns from value columns.
        iSpalten = 0

        ' Auswahl row 22 depends on strWGInfos. For "1" or "2", its caption columns 1 and 2 get
        ' text 218/219 under bFENVIRO and 220/221 otherwise. Any other value leaves the row as it
        ' was.
        If bFENVIRO Then
            If strWGInfos = "1" Then
                Auswahl(22, 1) = strGlobalText(1, 218)
            End If
            If strWGInfos = "2" Then
                Auswahl(22, 1) = strGlobalText(1, 219)
            End If
        Else
            If strWGInfos = "1" Then
                Auswahl(22, 1) = strGlobalText(1, 220)
            End If
            If strWGInfos = "2" Then
                Auswahl(22, 1) = strGlobalText(1, 221)
            End If
        End If

        If bFENVIRO Then
            If strWGInfos = "1" Then
                Auswahl(22, 2) = strGlobalText(1, 218)
            End If
            If strWGInfos = "2" Then
                Auswahl(22, 2) = strGlobalText(1, 219)
            End If
        Else
            If strWGInfos = "1" Then
                Auswahl(22, 2) = strGlobalText(1, 220)
            End If
            If strWGInfos = "2" Then
                Auswahl(22, 2) = strGlobalText(1, 221)
            End If
        End If


        ' Both branches set the same field name, so column 3 of row 22 depends only on strWGInfos:
        ' "1" gives WGBereich and "2" gives WGInfo.
        If bFENVIRO Then
            If strWGInfos = "1" Then
                Auswahl(22, 3) = "WGBereich"
            End If
            If strWGInfos = "2" Then
                Auswahl(22, 3) = "WGInfo"
            End If
        Else
            If strWGInfos = "1" Then
                Auswahl(22, 3) = "WGBereich"
            End If
            If strWGInfos = "2" Then
                Auswahl(22, 3) = "WGInfo"
            End If
        End If
        '------------------------------------------------------------------------------------ Spalten bestimmen / Ausgabearray
        VK0 = Auswahl(ComboBox1.SelectedIndex + 1, 3)
        ' Each combo index maps to Auswahl row SelectedIndex + 1, so index 0 reads row 1 and index
        ' 21 reads row 22. Row 22 is overridden by the WG field name when strWGInfos is not "0".
        ' For example, ComboBox1 at index 21 with strWGInfos "2" gives VK0 = "WGInfo".
        If (ComboBox1.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then VK0 = "WGBereich"
                If strWGInfos = "2" Then VK0 = "WGInfo"
            Else
                If strWGInfos = "1" Then VK0 = "WGBereich"
                If strWGInfos = "2" Then VK0 = "WGInfo"
            End If
        End If
        VK1 = Auswahl(ComboBox2.SelectedIndex + 1, 3)
        If (ComboBox2.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then VK1 = "WGBereich"
                If strWGInfos = "2" Then VK1 = "WGInfo"
            Else
                If strWGInfos = "1" Then VK1 = "WGBereich"
                If strWGInfos = "2" Then VK1 = "WGInfo"
            End If
        End If

        VK2 = Auswahl(ComboBox3.SelectedIndex + 1, 3)
        If (ComboBox3.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then VK2 = "WGBereich"
                If strWGInfos = "2" Then VK2 = "WGInfo"
            Else
                If strWGInfos = "1" Then VK2 = "WGBereich"
                If strWGInfos = "2" Then VK2 = "WGInfo"
            End If
        End If

        ' VK3 comes from ComboBox4. Unlike the other VK values, it is not a grouping column; it is
        ' only used as the pivot column further down.
        VK3 = Auswahl(ComboBox4.SelectedIndex + 1, 3)
        If (ComboBox4.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then VK3 = "WGBereich"
                If strWGInfos = "2" Then VK3 = "WGInfo"
            Else
                If strWGInfos = "1" Then VK3 = "WGBereich"
                If strWGInfos = "2" Then VK3 = "WGInfo"
            End If
        End If

        VK5 = Auswahl(ComboBox8.SelectedIndex + 1, 3)
        If (ComboBox8.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then VK5 = "WGBereich"
                If strWGInfos = "2" Then VK5 = "WGInfo"
            Else
                If strWGInfos = "1" Then VK5 = "WGBereich"
                If strWGInfos = "2" Then VK5 = "WGInfo"
            End If
        End If

        VK6 = Auswahl(ComboBox9.SelectedIndex + 1, 3)
        If (ComboBox9.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then VK6 = "WGBereich"
                If strWGInfos = "2" Then VK6 = "WGInfo"
            Else
                If strWGInfos = "1" Then VK6 = "WGBereich"
                If strWGInfos = "2" Then VK6 = "WGInfo"
            End If
        End If

        VK9 = Auswahl(ComboBox10.SelectedIndex + 1, 3)
        If (ComboBox10.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then VK9 = "WGBereich"
                If strWGInfos = "2" Then VK9 = "WGInfo"
            Else
                If strWGInfos = "1" Then VK9 = "WGBereich"
                If strWGInfos = "2" Then VK9 = "WGInfo"
            End If
        End If

        ' The filt values come from Auswahl column 4. They make up Feld2, which is the select list
        ' of the inner per-Vorgangsnummer query used when bTrans is set.
        filt0 = Auswahl(ComboBox1.SelectedIndex + 1, 4)
        If (ComboBox1.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then filt0 = "WGBereich"
                If strWGInfos = "2" Then filt0 = "WGInfo"
            Else
                If strWGInfos = "1" Then filt0 = "WGBereich"
                If strWGInfos = "2" Then filt0 = "WGInfo"
            End If
        End If
        filt1 = Auswahl(ComboBox2.SelectedIndex + 1, 4)
        If (ComboBox2.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then filt1 = "WGBereich"
                If strWGInfos = "2" Then filt1 = "WGInfo"
            Else
                If strWGInfos = "1" Then filt1 = "WGBereich"
                If strWGInfos = "2" Then filt1 = "WGInfo"
            End If
        End If
        filt2 = Auswahl(ComboBox3.SelectedIndex + 1, 4)
        If (ComboBox3.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then filt2 = "WGBereich"
                If strWGInfos = "2" Then filt2 = "WGInfo"
            Else
                If strWGInfos = "1" Then filt2 = "WGBereich"
                If strWGInfos = "2" Then filt2 = "WGInfo"
            End If
        End If
        filt5 = Auswahl(ComboBox8.SelectedIndex + 1, 4)
        If (ComboBox8.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then filt5 = "WGBereich"
                If strWGInfos = "2" Then filt5 = "WGInfo"
            Else
                If strWGInfos = "1" Then filt5 = "WGBereich"
                If strWGInfos = "2" Then filt5 = "WGInfo"
            End If
        End If
        filt6 = Auswahl(ComboBox9.SelectedIndex + 1, 4)
        If (ComboBox9.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then filt6 = "WGBereich"
                If strWGInfos = "2" Then filt6 = "WGInfo"
            Else
                If strWGInfos = "1" Then filt6 = "WGBereich"
                If strWGInfos = "2" Then filt6 = "WGInfo"
            End If
        End If
        filt9 = Auswahl(ComboBox10.SelectedIndex + 1, 4)
        If (ComboBox10.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then filt9 = "WGBereich"
                If strWGInfos = "2" Then filt9 = "WGInfo"
            Else
                If strWGInfos = "1" Then filt9 = "WGBereich"
                If strWGInfos = "2" Then filt9 = "WGInfo"
            End If
        End If

        ' The column-5 values (SQL1 to SQL5 and Feld5) make up Feld3, which is the outer select
        ' and group-by list of the two-level query. Because Feld3 groups the inner query's output,
        ' each of these entries has to name a column that the inner query produces.
        SQL1 = Auswahl(ComboBox1.SelectedIndex + 1, 5)
        If (ComboBox1.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then SQL1 = "WGBereich"
                If strWGInfos = "2" Then SQL1 = "WGInfo"
            Else
                If strWGInfos = "1" Then SQL1 = "WGBereich"
                If strWGInfos = "2" Then SQL1 = "WGInfo"
            End If
        End If
        SQL2 = Auswahl(ComboBox2.SelectedIndex + 1, 5)
        If (ComboBox2.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then SQL2 = "WGBereich"
                If strWGInfos = "2" Then SQL2 = "WGInfo"
            Else
                If strWGInfos = "1" Then SQL2 = "WGBereich"
                If strWGInfos = "2" Then SQL2 = "WGInfo"
            End If
        End If
        SQL3 = Auswahl(ComboBox3.SelectedIndex + 1, 5)
        If (ComboBox3.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then SQL3 = "WGBereich"
                If strWGInfos = "2" Then SQL3 = "WGInfo"
            Else
                If strWGInfos = "1" Then SQL3 = "WGBereich"
                If strWGInfos = "2" Then SQL3 = "WGInfo"
            End If
        End If
        SQL4 = Auswahl(ComboBox8.SelectedIndex + 1, 5)
        If (ComboBox8.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then SQL4 = "WGBereich"
                If strWGInfos = "2" Then SQL4 = "WGInfo"
            Else
                If strWGInfos = "1" Then SQL4 = "WGBereich"
                If strWGInfos = "2" Then SQL4 = "WGInfo"
            End If
        End If
        SQL5 = Auswahl(ComboBox9.SelectedIndex + 1, 5)
        If (ComboBox9.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then SQL5 = "WGBereich"
                If strWGInfos = "2" Then SQL5 = "WGInfo"
            Else
                If strWGInfos = "1" Then SQL5 = "WGBereich"
                If strWGInfos = "2" Then SQL5 = "WGInfo"
            End If
        End If
        Feld5 = Auswahl(ComboBox10.SelectedIndex + 1, 5)
        If (ComboBox10.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
            If bFENVIRO Then
                If strWGInfos = "1" Then Feld5 = "WGBereich"
                If strWGInfos = "2" Then Feld5 = "WGInfo"
            Else
                If strWGInfos = "1" Then Feld5 = "WGBereich"
                If strWGInfos = "2" Then Feld5 = "WGInfo"
            End If
        End If

        '##########################################################################################################################################

        FieldStr = ""
        ' A combo index of 0 means no column was chosen. The visible texts of the chosen combos
        ' are joined and the trailing ", " is cut off. For example, "A, B, " becomes "A, B",
        ' stored in slot 1 after text 33.
        If ComboBox1.SelectedIndex > 0 Then FieldStr = FieldStr & ComboBox1.Text & ", "
        If ComboBox2.SelectedIndex > 0 Then FieldStr = FieldStr & ComboBox2.Text & ", "
        If ComboBox3.SelectedIndex > 0 Then FieldStr = FieldStr & ComboBox3.Text & ", "
        If ComboBox8.SelectedIndex > 0 Then FieldStr = FieldStr & ComboBox8.Text & ", "
        If ComboBox9.SelectedIndex > 0 Then FieldStr = FieldStr & ComboBox9.Text & ", "
        If ComboBox10.SelectedIndex > 0 Then FieldStr = FieldStr & ComboBox10.Text & ", "
        If Len(FieldStr) > 0 Then strAuswahlText(1) = strGlobalText(1, 33) & " " & Mid(FieldStr, 1, Len(FieldStr) - 2)
        ' Slot 2 describes the pivot choice together with the measure from ComboBox11. Slot 6
        ' keeps the measure text on its own.
        If ComboBox4.SelectedIndex > 0 Then strAuswahlText(2) = strGlobalText(1, 34) & " " & ComboBox4.Text & " (" & ComboBox11.Text & ")"
        If ComboBox4.SelectedIndex > 0 Then strAuswahlText(6) = ComboBox11.Text
        Dim ergString As String
        ' ergString sums Menge times Stueckzahl and treats a null Stueckzahl as 0. The MSDE form
        ' uses the two-argument isNULL; the other form uses IIf(isnull(...)). The expression
        ' carries no alias; one is added wherever it is used in a select list.
        If MSDE Then
            ergString = "Sum(Menge * isNULL(Stueckzahl, 0))"
        Else
            ergString = "Sum(Menge * IIf(isnull(Stueckzahl), 0, Stueckzahl))"
        End If

        '############################  Wege des Verkaufs - Selektionen


        BedingungStr = ""
        ' RKG_AbverkaufsSelektion turns the ComboBox7 index into a code from 1 to 9. Any other
        ' code leaves BedingungStr empty, so no sale-type restriction applies. The conditions
        ' combine upper-cased Zahlart (compared with strRech1 or strLief1), the Filialverkauf flag
        ' and LSTyp 'RETOURE'. For example, code 3 keeps rows that are not strRech1, not
        ' Filialverkauf and not RETOURE.
        Select Case RKG_AbverkaufsSelektion(ComboBox7.SelectedIndex)
            Case 1
                BedingungStr = (" (ucase(Zahlart) <> '" & strRech1 & "' and ucase(Zahlart) <> '" & strLief1 & "') ")
            Case 2
                BedingungStr = (" ucase(Zahlart) <> '" & strLief1 & "' ")
            Case 3
                BedingungStr = (" (ucase(Zahlart) <> '" & strRech1 & "' and not Filialverkauf and ucase(LSTyp) <> 'RETOURE') ")
            Case 4
                BedingungStr = (" not Filialverkauf and ucase(LSTyp) <> 'RETOURE' ")
            Case 5
                BedingungStr = (" ucase(Zahlart) = '" & strRech1 & "' ")
            Case 6
                BedingungStr = (" (ucase(Zahlart) = '" & strLief1 & "' and not Filialverkauf and ucase(LSTyp) <> 'RETOURE') ")
            Case 7
                BedingungStr = (" (ucase(Zahlart) = '" & strRech1 & "' or (ucase(Zahlart) = '" & strLief1 & "' and not Filialverkauf and ucase(LSTyp) <> 'RETOURE')) ")
            Case 8
                BedingungStr = (" (ucase(Zahlart) = '" & strLief1 & "' and Filialverkauf) ")
            Case 9
                BedingungStr = (" (ucase(Zahlart) = '" & strLief1 & "' and ucase(LSTyp) = 'RETOURE') ")
        End Select
        ' The chosen sale type is only added to the summary text when a real entry (index 1 or
        ' higher) is selected.
        If ComboBox7.SelectedIndex >= 1 Then strAuswahlText(3) += ComboBox7.Text & ", "
        ' ComboBox5 picks the field searched with TextBox15, and its positions map to Auswahl rows
        ' that are not contiguous. For example, 2→4, 3→5, 4→15, 6→21, 7→22, 11→27, 12→29 (row 28
        ' is skipped) and 30→47. Case 0 catches SelectedIndex -1.
        Select Case ComboBox5.SelectedIndex + 1
            Case 0, 1
                Feld4 = ""
            Case 2
                Feld4 = Auswahl(4, 3)
            Case 3
                Feld4 = Auswahl(5, 3)
            Case 4
                Feld4 = Auswahl(15, 3)
            Case 5
                Feld4 = Auswahl(16, 3)
            Case 6
                Feld4 = Auswahl(21, 3)
            Case 7
                ' Row 22 column 3 was already set above to WGBereich or WGInfo when strWGInfos is
                ' "1" or "2".
                Feld4 = Auswahl(22, 3)
                If (ComboBox5.SelectedIndex + 1 = 22 And strWGInfos <> "0") Then
                    If bFENVIRO Then
                        If strWGInfos = "1" Then Feld4 = "WGBereich"
                        If strWGInfos = "2" Then Feld4 = "WGInfo"
                    Else
                        If strWGInfos = "1" Then Feld4 = "WGBereich"
                        If strWGInfos = "2" Then Feld4 = "WGInfo"
                    End If

                End If
            Case 8
                Feld4 = Auswahl(24, 3)
            Case 9
                Feld4 = Auswahl(25, 3)
            Case 10
                Feld4 = Auswahl(26, 3)
            Case 11
                Feld4 = Auswahl(27, 3)
            Case 12
                Feld4 = Auswahl(29, 3)
            Case 13
                Feld4 = Auswahl(30, 3)
            Case 14
                Feld4 = Auswahl(31, 3)
            Case 15
                Feld4 = Auswahl(32, 3)
            Case 16
                Feld4 = Auswahl(33, 3)
            Case 17
                Feld4 = Auswahl(34, 3)
            Case 18
                Feld4 = Auswahl(35, 3)
            Case 19
                Feld4 = Auswahl(36, 3)
            Case 20
                Feld4 = Auswahl(37, 3)
            Case 21
                Feld4 = Auswahl(38, 3)
            Case 22
                Feld4 = Auswahl(39, 3)
            Case 23
                Feld4 = Auswahl(40, 3)
            Case 24
                Feld4 = Auswahl(41, 3)
            Case 25
                Feld4 = Auswahl(42, 3)
            Case 26
                Feld4 = Auswahl(43, 3)
            Case 27
                Feld4 = Auswahl(44, 3)
            Case 28
                Feld4 = Auswahl(45, 3)
            Case 29
                Feld4 = Auswahl(46, 3)
            Case 30
                Feld4 = Auswahl(47, 3)
        End Select
        '############################ Verkaufsbereich Datum
        '
        '#########################################################
        filt41 = ""
        ' Each range uses a pair of boxes: TextBox9/8 for branch from/to, TextBox12/11 for
        ' register from/to, and TextBox6/5 for date from/to. When one box of a pair is empty it
        ' takes the other's value, so a single entry becomes a range with equal bounds. The pair
        ' order means the first box is filled from the second before the second is checked.
        If Len(TextBox8.Text) = 0 Then TextBox8.Text = TextBox9.Text
        If Len(TextBox9.Text) = 0 Then TextBox9.Text = TextBox8.Text
        If Len(TextBox6.Text) = 0 Then TextBox6.Text = TextBox5.Text
        If Len(TextBox5.Text) = 0 Then TextBox5.Text = TextBox6.Text
        If Len(TextBox12.Text) = 0 Then TextBox12.Text = TextBox11.Text
        If Len(TextBox11.Text) = 0 Then TextBox11.Text = TextBox12.Text
        ' Dates are checked only if either date box has text, and both boxes must then pass
        ' IsDate. On failure both boxes are cleared, the controls are unlocked and the run stops.
        If (Len(TextBox5.Text) + Len(TextBox6.Text)) > 0 Then
            If Not (IsDate(TextBox5.Text)) Or Not (IsDate(TextBox6.Text)) Then
                Me.Cursor = Cursors.Default
                MsgBox(strGlobalText(1, 35))
                TextBox5.Text = ""
                TextBox6.Text = ""
                Sperren_Freigeben(True)
                Exit Sub
            End If
        End If
        '#########################################################
        If Len(Feld4) > 0 And Len(TextBox15.Text) > 0 Then
            strPrefix1 = ""
            strPrefix2 = " = "

            If CheckBox1.CheckState = CheckState.Checked Then
                strPrefix1 = " not"
                strPrefix2 = " <> "
            End If
            ' When HoleSuchStringJoker returns a non-empty result, it is taken as the complete
            ' condition. Otherwise, a TextBox15 value of two double quotes selects rows where the
            ' field is null or blank. Any other value becomes a LIKE pattern: single quotes are
            ' doubled first, then the text goes through ErsetzeZeichen with "*" and "%".
            If HoleSuchStringJoker(TextBox15.Text, Feld4, strPrefix1) <> "" Then
                strBedingung1 = HoleSuchStringJoker(TextBox15.Text, Feld4, strPrefix1)
                filt41 = " where " & strBedingung1
                strAuswahlText(3) += ComboBox5.Text & strPrefix2 & TextBox15.Text & ", "
            Else
                If TextBox15.Text = """""" Then
                    filt41 = " where (" & strPrefix1 & " (isnull(" & Feld4 & ") or len(trim(" & Feld4 & ")) = 0))"
                Else
                    filt41 = " where " & Feld4 & strPrefix1 & " like '" & ErsetzeZeichen(Replace(TextBox15.Text, "'", "''"), "*", "%") & "'"
                End If
                strAuswahlText(3) += ComboBox5.Text & strPrefix2 & TextBox15.Text & ", "
            End If
        End If
        '######################################################### Where-Bedingung für Verkauf
        If Len(TextBox9.Text) > 0 Then
            ' The first filter added starts filt41 with " where " and each later filter is joined
            ' with " and ". The same pattern is repeated for register and date. Without a
            ' HoleSuchString result, branches are compared as strings from TextBox9 to TextBox8
            ' inclusive.
            If HoleSuchString(TextBox9.Text, "filiale", "'") <> "" Then
                strBedingung1 = HoleSuchString(TextBox9.Text, "filiale", "'")
                If Len(filt41) = 0 Then
                    filt41 = filt41 & " where " & strBedingung1
                Else
                    filt41 = filt41 & " and " & strBedingung1
                End If
                strAuswahlText(3) += strGlobalText(1, 175) & " " & TextBox9.Text & ", "
            Else
                If Len(filt41) = 0 Then
                    filt41 = filt41 & " where filiale >= '" & Replace(TextBox9.Text, "'", "''") & "' and filiale <= '" & Replace(TextBox8.Text, "'", "''") & "'"
                Else
                    filt41 = filt41 & " and filiale >= '" & Replace(TextBox9.Text, "'", "''") & "' and filiale <= '" & Replace(TextBox8.Text, "'", "''") & "'"
                End If
                strAuswahlText(3) += strGlobalText(1, 37) & " " & TextBox9.Text & " " & strGlobalText(1, 38) & " " & TextBox8.Text & ", "
            End If
        End If
        ' Register bounds are compared as numbers. Val reads the leading number, so "12a" gives 12
        ' and "abc" gives 0. The invariant culture keeps "." as the decimal sign whatever the
        ' user's locale.
        If Len(TextBox12.Text) > 0 Then
            If HoleSuchString(TextBox12.Text, "kasse", "") <> "" Then
                strBedingung1 = HoleSuchString(TextBox12.Text, "kasse", "")
                If Len(filt41) = 0 Then
                    filt41 = filt41 & " where " & strBedingung1
                Else
                    filt41 = filt41 & " and " & strBedingung1
                End If
                strAuswahlText(3) += strGlobalText(1, 174) & " " & TextBox12.Text & ", "
            Else
                If Len(filt41) = 0 Then
                    filt41 = filt41 & " where kasse >= " & Val(TextBox12.Text).ToString(CultureInfo.InvariantCulture) & " and kasse <= " & Val(TextBox11.Text).ToString(CultureInfo.InvariantCulture)
                Else
                    filt41 = filt41 & " and kasse >= " & Val(TextBox12.Text).ToString(CultureInfo.InvariantCulture) & " and kasse <= " & Val(TextBox11.Text).ToString(CultureInfo.InvariantCulture)
                End If
                strAuswahlText(3) += strGlobalText(1, 39) & " " & TextBox12.Text & " " & strGlobalText(1, 40) & " " & TextBox11.Text & ", "
            End If
        End If
        ' Without a HoleSuchString result, TextBox6 is the lower date bound and TextBox5 the upper
        ' one. Both are converted by strSQLDatum. Assigning filt41 directly when it is empty has
        ' the same result as appending.
        If Len(TextBox5.Text) > 0 Then
            If HoleSuchString(TextBox5.Text, "datum", "") <> "" Then
                strBedingung1 = HoleSuchString(TextBox5.Text, "datum", "")
                If Len(filt41) = 0 Then
                    filt41 = filt41 & " where " & strBedingung1
                Else
                    filt41 = filt41 & " and " & strBedingung1
                End If
                strAuswahlText(3) += strGlobalText(1, 176) & " " & TextBox5.Text & ", "
            Else
                If Len(filt41) = 0 Then
                    filt41 = " where datum >= " & DatenTools.strSQLDatum(TextBox6.Text) & " and datum <= " & DatenTools.strSQLDatum(TextBox5.Text)
                Else
                    filt41 = filt41 & " and datum >= " & DatenTools.strSQLDatum(TextBox6.Text) & " and datum <= " & DatenTools.strSQLDatum(TextBox5.Text)
                End If
                strAuswahlText(3) += strGlobalText(1, 41) & " " & TextBox6.Text & " " & strGlobalText(1, 42) & " " & TextBox5.Text & ", "
            End If
        End If
        ' Slot 3 may already hold the sale-type text from ComboBox7. The trailing ", " is dropped
        ' and text 36 is put in front.
        If Len(strAuswahlText(3)) > 0 Then strAuswahlText(3) = strGlobalText(1, 36) & " " & Mid(strAuswahlText(3), 1, Len(strAuswahlText(3)) - 2)
        strAuswahlText(5) = ""
        ' The non-empty slots 1 to 4 are joined with " / " into slot 5, and the last three
        ' characters (the trailing " / ") are removed.
        For i = 1 To 4
            If Len(strAuswahlText(i)) > 0 Then strAuswahlText(5) += strAuswahlText(i) & " / "
        Next
        If Len(strAuswahlText(5)) > 0 Then strAuswahlText(5) = Mid(strAuswahlText(5), 1, Len(strAuswahlText(5)) - 3)

        If InfoPanel.Visible Then
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            ' The first two characters of Info1 are replaced by a progress figure, keeping the
            ' rest from position 3 on. For example, "00 %" becomes "10 %". DoEvents runs only when
            ' G_DOEVENTS_AKTIV is set, so the panel can repaint during the long run.
            Info1.Text = "10" & Mid(Info1.Text, 3)
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        End If

        ' strWherev keeps only the user filters, taken before the sale-type condition is added.
        ' The confirmation check further down relies on this.
        strWherev = filt41
        If Len(BedingungStr) > 0 Then
            If Len(filt41) = 0 Then
                filt41 = " where " & BedingungStr
            Else
                filt41 = filt41 & " and " & BedingungStr
            End If
        End If

        Feld1 = ""
        Feld2 = ""
        Feld3 = ""
        ' FilterStr starts with ";" so that every row number is enclosed by semicolons. For
        ' example, rows 1 and 6 give ";1;6;", so a search for ";6;" cannot match ";16;".
        FilterStr = ";"
        ' Each chosen grouping adds its entries to Feld1, Feld2 and Feld3 together, adds its
        ' caption to Spaltenliste, and increases iSpalten. The output column order follows
        ' ComboBox1, 2, 3, 8, 9 and 10.
        If Len(VK0) > 0 Then
            Feld1 = Feld1 & VK0 & ", "
            Feld2 = Feld2 & filt0 & ", "
            Feld3 = Feld3 & SQL1 & ", "
            iSpalten += 1
            Spaltenliste += Auswahl(ComboBox1.SelectedIndex + 1, 1) & ";"
            FilterStr += ComboBox1.SelectedIndex + 1 & ";"
        End If
        If Len(VK1) > 0 Then
            Feld1 = Feld1 & VK1 & ", "
            Feld2 = Feld2 & filt1 & ", "
            Feld3 = Feld3 & SQL2 & ", "
            iSpalten += 1
            Spaltenliste += Auswahl(ComboBox2.SelectedIndex + 1, 1) & ";"
            FilterStr += ComboBox2.SelectedIndex + 1 & ";"
        End If
        If Len(VK2) > 0 Then
            Feld1 = Feld1 & VK2 & ", "
            Feld2 = Feld2 & filt2 & ", "
            Feld3 = Feld3 & SQL3 & ", "
            iSpalten += 1
            Spaltenliste += Auswahl(ComboBox3.SelectedIndex + 1, 1) & ";"
            FilterStr += ComboBox3.SelectedIndex + 1 & ";"
        End If
        If Len(VK5) > 0 Then
            Feld1 = Feld1 & VK5 & ", "
            Feld2 = Feld2 & filt5 & ", "
            Feld3 = Feld3 & SQL4 & ", "
            iSpalten += 1
            Spaltenliste += Auswahl(ComboBox8.SelectedIndex + 1, 1) & ";"
            FilterStr += ComboBox8.SelectedIndex + 1 & ";"
        End If
        If Len(VK6) > 0 Then
            Feld1 = Feld1 & VK6 & ", "
            Feld2 = Feld2 & filt6 & ", "
            Feld3 = Feld3 & SQL5 & ", "
            iSpalten += 1
            Spaltenliste += Auswahl(ComboBox9.SelectedIndex + 1, 1) & ";"
            FilterStr += ComboBox9.SelectedIndex + 1 & ";"
        End If
        If Len(VK9) > 0 Then
            Feld1 = Feld1 & VK9 & ", "
            Feld2 = Feld2 & filt9 & ", "
            Feld3 = Feld3 & Feld5 & ", "
            iSpalten += 1
            Spaltenliste += Auswahl(ComboBox10.SelectedIndex + 1, 1) & ";"
            FilterStr += ComboBox10.SelectedIndex + 1 & ";"
        End If
        ' iGrafStart stores the number of grouping columns before the flat-listing branch adds
        ' more columns to iSpalten.
        iGrafStart = iSpalten
        ' Feld2 and Feld3 are trimmed together with Feld1 because all three are always filled at
        ' the same time.
        If Len(Feld1) > 2 Then
            Feld1 = Mid(Feld1, 1, Len(Feld1) - 2)
            Feld2 = Mid(Feld2, 1, Len(Feld2) - 2)
            Feld3 = Mid(Feld3, 1, Len(Feld3) - 2)
        End If

        SUMfeld = ""
        strPivot = ""
        gbl_bSelselected = False
        If Len(VK0) + Len(VK1) + Len(VK2) + Len(VK5) + Len(VK6) + Len(VK9) > 0 Then gbl_bSelselected = True
        ' A pivot needs at least one grouping column; without one, message 43 is shown and the run
        ' stops. ComboBox11 chooses the measure. Net values divide by (1 + Steuer/100), so a
        ' Gesamtpreis of 119 with Steuer 19 gives 100 net and 19 tax. Measure 6 counts via
        ' ergString only when strBesucherAnzeige is "1"; otherwise it falls back to Gesamtpreis.
        If Len(VK3) > 0 Then
            If Len(VK0) + Len(VK1) + Len(VK2) + Len(VK5) + Len(VK6) + Len(VK9) > 0 Then
                Select Case ComboBox11.SelectedIndex
                    Case 0
                        SUMfeld = "Sum(Gesamtpreis) as GSumme0 "
                    Case 1
                        SUMfeld = "Sum(Gesamtpreis / (1 + (Steuer/100))) as GSumme1 "
                    Case 2
                        SUMfeld = "Sum(Gesamtpreis-(Gesamtpreis / (1 + (Steuer/100)))) as GSumme2 "
                    Case 3
                        SUMfeld = "sum(Gesamtpreis / (1 + (Steuer/100))) - sum (Menge * EKPreis) as GSumme3 "
                    Case 4
                        SUMfeld = "Sum(Menge) as GSumme4 "
                    Case 5
                        SUMfeld = "Sum(Nachlass) as GSumme5 "
                    Case 6
                        If strBesucherAnzeige = "1" Then
                            If MSDE Then
                                SUMfeld = ergString
                            Else
                                SUMfeld = ergString
                            End If
                        Else
                            SUMfeld = "Sum(Gesamtpreis) as GSumme0 "
                        End If
                    Case Else
                        SUMfeld = "Sum(Gesamtpreis) as GSumme0 "
                End Select
                ' Under MSDE, the part of SUMfeld before " as " becomes the PIVOT aggregate, or
                ' the whole text when there is no " as " (measure 6). SUMfeld is then cleared.
                ' Otherwise, SUMfeld gets a Transform prefix and PIVOT on VK3 is added at the end.
                If MSDE Then
                    strPivot = " PIVOT (" & Strings.Split(SUMfeld, " as ")(0) & " FOR " & VK3 & " IN ([BHA], [DEMO]))"
                    SUMfeld = ""
                Else
                    SUMfeld = "Transform " & SUMfeld
                    strPivot = " PIVOT " & VK3
                End If

                ' b3DAuswahl takes the caption of the pivot column's Auswahl row.
                b3D = True
                b3DAuswahl = Auswahl(ComboBox4.SelectedIndex + 1, 1)
            Else
                Me.Cursor = Cursors.Default
                MsgBox(strGlobalText(1, 43))
                Sperren_Freigeben(True)
                Exit Sub
            End If
        End If

        ' The two-level query is used only when there is at least one grouping column and no
        ' pivot. Any pivot text forces the single-level form.
        bTrans = False
        If Len(VK0) + Len(VK1) + Len(VK2) + Len(VK5) + Len(VK6) + Len(VK9) > 0 Then
            bTrans = True
            If Len(SUMfeld) + Len(strPivot) > 0 Then bTrans = False
        End If

        DefaultOrderStr = ""
        ' When nothing is selected, the result is a flat listing with no group by. i from 2 to 6
        ' reads rows 2 to 6, and from 7 on reads row i + 7, so rows 7 to 13 are skipped. Row
        ' iFeldAnzahl + 7 comes last, with no trailing comma. For example, iFeldAnzahl 10 gives
        ' rows 2, 3, 4, 5, 6, 14, 15, 16 and then 17.
        If Len(Feld1 & SUMfeld & strPivot) = 0 Then
            bKeinVerkauf = DatenTools.G_NETTOZAHLEN_IM_JOURNAL
            SQL1 = "select "
            For i = 2 To iFeldAnzahl - 1
                iff = i
                If i > 6 Then iff = i + 7
                SQL1 += Auswahl(iff, 3) & ", "
                iSpalten += 1
                Spaltenliste += Auswahl(iff, 1) & ";"
                If DatenTools.G_NETTOZAHLEN_IM_JOURNAL Then
                    ' i = 13 reads row 20. Rows 48 to 50 are inserted right after it, matching
                    ' sort(6..8) used for formatting further down.
                    If i = 13 Then
                        iSpalten += 1
                        Spaltenliste += Auswahl(48, 1) & ";"
                        SQL1 += Auswahl(48, 3) & ", "
                        iSpalten += 1
                        Spaltenliste += Auswahl(49, 1) & ";"
                        SQL1 += Auswahl(49, 3) & ", "
                        iSpalten += 1
                        Spaltenliste += Auswahl(50, 1) & ";"
                        SQL1 += Auswahl(50, 3) & ", "
                    End If
                End If
            Next

            SQL1 += Auswahl(iFeldAnzahl + 7, 3)
            iSpalten += 1
            Spaltenliste += Auswahl(iFeldAnzahl + 7, 1) & ";"

            ' filt41 here also includes the sale-type condition. bSUMM True selects the
            ' flat-listing formatting and footer totals below.
            SQL1 += " from " & strGlobalAbverkaufsTabelle & " " & filt41
            'ohne Gruppierung und Bedingung, Ungroup

            bSUMM = True
        Else
            If bTrans = True Then
                ' The inner query groups by Feld1 and Vorgangsnummer, giving one row per
                ' transaction with sums under aliases from texts 103 to 108 (108 is the row
                ' count). The outer query groups that result by Feld3, sums it again, and counts
                ' transactions as text 215. For example, three transactions of two lines each in
                ' one group give 6 for text 108 and 3 for text 215.
                SQL4 = "select " & Feld2 & ", Vorgangsnummer, sum(Gesamtpreis) AS " & strGlobalText(1, 103) & ", sum(Gesamtpreis / (1 + (Steuer/100))) AS " & strGlobalText(1, 104) & ", sum(Gesamtpreis-(Gesamtpreis / (1 + (Steuer/100)))) AS " & strGlobalText(1, 105) & ", sum(Gesamtpreis / (1 + (Steuer/100))) - sum (Menge * EKPreis) AS " & strGlobalText(1, 106) & ", sum(Menge) AS " & strGlobalText(1, 107) & ", Count(*) AS " & strGlobalText(1, 108) & " from " & strGlobalAbverkaufsTabelle & " " & filt41 & " group by " & Feld1 & ", Vorgangsnummer"
                ' SUMfeld, strPivot and DefaultOrderStr are all empty here, because bTrans is only
                ' set when there is no pivot.
                SQL1 = SUMfeld & "select " & DefaultOrderStr & Feld3 & ", sum(" & strGlobalText(1, 103) & ") AS " & strGlobalText(1, 103) & ", sum(" & strGlobalText(1, 104) & ") AS " & strGlobalText(1, 104) & ", sum(" & strGlobalText(1, 105) & ") AS " & strGlobalText(1, 105) & ", sum(" & strGlobalText(1, 106) & ") AS " & strGlobalText(1, 106) & ", sum(" & strGlobalText(1, 107) & ") AS " & strGlobalText(1, 107) & ", sum(" & strGlobalText(1, 108) & ") AS " & strGlobalText(1, 108) & ", Count(Vorgangsnummer) AS " & strGlobalText(1, 215) & " from (" & SQL4 & ") group by " & Feld3 & strPivot
                ' When strBesucherAnzeige is "1", the row-count column is replaced by ergString
                ' under the strBesucher alias. The grid formatting below follows the same choice.
                If strBesucherAnzeige = "1" Then
                    SQL4 = "select " & Feld2 & ", Vorgangsnummer, sum(Gesamtpreis) AS " & strGlobalText(1, 103) & ", sum(Gesamtpreis / (1 + (Steuer/100))) AS " & strGlobalText(1, 104) & ", sum(Gesamtpreis-(Gesamtpreis / (1 + (Steuer/100)))) AS " & strGlobalText(1, 105) & ", sum(Gesamtpreis / (1 + (Steuer/100))) - sum (Menge * EKPreis) AS " & strGlobalText(1, 106) & ", sum(Menge) AS " & strGlobalText(1, 107) & ", " & ergString & " AS " & strBesucher & " from " & strGlobalAbverkaufsTabelle & " " & filt41 & " group by " & Feld1 & ", Vorgangsnummer"
                    SQL1 = SUMfeld & "select " & DefaultOrderStr & Feld3 & ", sum(" & strGlobalText(1, 103) & ") AS " & strGlobalText(1, 103) & ", sum(" & strGlobalText(1, 104) & ") AS " & strGlobalText(1, 104) & ", sum(" & strGlobalText(1, 105) & ") AS " & strGlobalText(1, 105) & ", sum(" & strGlobalText(1, 106) & ") AS " & strGlobalText(1, 106) & ", sum(" & strGlobalText(1, 107) & ") AS " & strGlobalText(1, 107) & ", sum(" & strBesucher & ") AS " & strBesucher & ", Count(Vorgangsnummer) AS " & strGlobalText(1, 215) & " from (" & SQL4 & ") group by " & Feld3 & strPivot
                End If
            Else

                ' In the single-level form, a pivot adds SUMfeld in front ("Transform ...", empty
                ' under MSDE) and strPivot after the group by.
                SQL1 = SUMfeld & "select " & DefaultOrderStr & Feld1 & ", sum(Gesamtpreis) AS " & strGlobalText(1, 103) & ", sum(Gesamtpreis / (1 + (Steuer/100))) AS " & strGlobalText(1, 104) & ", sum(Gesamtpreis-(Gesamtpreis / (1 + (Steuer/100)))) AS " & strGlobalText(1, 105) & ", sum(Gesamtpreis / (1 + (Steuer/100))) - sum (Menge * EKPreis) AS " & strGlobalText(1, 106) & ", sum(Menge) AS " & strGlobalText(1, 107) & ", Count(*) AS " & strGlobalText(1, 108) & " from " & strGlobalAbverkaufsTabelle & " " & filt41 & " group by " & Feld1 & strPivot
                If strBesucherAnzeige = "1" Then
                    SQL1 = SUMfeld & "select " & DefaultOrderStr & Feld1 & ", sum(Gesamtpreis) AS " & strGlobalText(1, 103) & ", sum(Gesamtpreis / (1 + (Steuer/100))) AS " & strGlobalText(1, 104) & ", sum(Gesamtpreis-(Gesamtpreis / (1 + (Steuer/100)))) AS " & strGlobalText(1, 105) & ", sum(Gesamtpreis / (1 + (Steuer/100))) - sum (Menge * EKPreis) AS " & strGlobalText(1, 106) & ", sum(Menge) AS " & strGlobalText(1, 107) & ", " & ergString & " AS " & strBesucher & " from " & strGlobalAbverkaufsTabelle & " " & filt41 & " group by " & Feld1 & strPivot
                End If
            End If

            bSUMM = False
        End If

        Btrue = False
        ' A confirmation is asked for only when bAbfrage is set, there are no user filters, there
        ' is no group by, and the sale-type code is 4 or lower. The prompt joins texts 44, 45 and
        ' 46, leaving out 45 for index 0 or code 4. No is the default button, and answering No
        ' unlocks the controls and stops.
        If InStr(strWherev, " where ", vbTextCompare) = 0 And InStr(SQL1, " group by ", vbTextCompare) = 0 And RKG_AbverkaufsSelektion(ComboBox7.SelectedIndex) <= 4 Then Btrue = True
        If Btrue And bAbfrage Then
            Dim teilString As String = " " & strGlobalText(1, 45) & " "
            If (ComboBox7.SelectedIndex = 0 Or RKG_AbverkaufsSelektion(ComboBox7.SelectedIndex) = 4) Then teilString = " "
            Me.Cursor = Cursors.Default
            If MsgBox(strGlobalText(1, 44) & teilString & strGlobalText(1, 46), vbDefaultButton2 + vbYesNo) <> vbYes Then
                Sperren_Freigeben(True)
                Exit Sub
            Else
                Me.Cursor = Cursors.WaitCursor
            End If

        End If

        If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        ' Any exception while setting the status text is ignored.
        Try
            StatusBar1.Text = strGlobalText(1, 47)
        Catch ex As Exception
        End Try

        If InfoPanel.Visible Then
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            Info1.Text = "20" & Mid(Info1.Text, 3)
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        End If


        ' bErg is not declared in this method, and this result is overwritten at once by
        ' GridFuellen. Only the grid fill decides whether the run continues.
        bErg = DatenBereitstellen(strHauptServer, strHauptDatabase, 1)


        If InfoPanel.Visible Then
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            Info1.Text = "30" & Mid(Info1.Text, 3)
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        End If

        bErg = GridFuellen(SQL1, strGlobalAbverkaufsTabelle)

        If InfoPanel.Visible Then
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            Info1.Text = "40" & Mid(Info1.Text, 3)
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        End If


        ' When the fill fails, the cursor and status are reset, the controls unlocked, and the
        ' grid's fields and rows cleared, so no partial result stays visible.
        If bErg = False Then
            Me.Cursor = Cursors.Default
            StatusBar1.Text = ""
            Sperren_Freigeben(True)
            DGrid1.ClearFields()
            DGrid1.Splits(0).Rows.Clear()
            Exit Sub
        End If
        If InfoPanel.Visible Then
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            Info1.Text = "45" & Mid(Info1.Text, 3)
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        End If

        ' Spaltenbeschriftung / Result
        For i = 1 To DGrid1.Columns.Count
            ' Only the first iSpalten columns get captions, read by position from Spaltenliste.
            ' The remaining columns keep their query aliases. Every column is first aligned left
            ' and autosized; value columns are aligned right later.
            If i <= iSpalten Then
                DGrid1.Columns(i - 1).Caption = HoleEintrag(Spaltenliste, i, ";")
            End If
            DGrid1.Splits(0).DisplayColumns(i - 1).Style.HorizontalAlignment = AlignHorzEnum.Near
            DGrid1.Splits(0).DisplayColumns(i - 1).AutoSize()
        Next
        ' sort(1..5) hold the captions of Auswahl rows 17 to 20 and 28, which are the numeric
        ' columns of the flat listing. With net figures in the journal, rows 48 to 50 are added
        ' and the count becomes 8. Index 0 is not used.
        sort(1) = Auswahl(17, 1)
        sort(2) = Auswahl(18, 1)
        sort(3) = Auswahl(19, 1)
        sort(4) = Auswahl(20, 1)
        sort(5) = Auswahl(28, 1)
        k3 = 5
        k2 = 5
        If DatenTools.G_NETTOZAHLEN_IM_JOURNAL Then
            sort(6) = Auswahl(48, 1)
            sort(7) = Auswahl(49, 1)
            sort(8) = Auswahl(50, 1)
            k3 = 8
            k2 = 8
        End If
        If InfoPanel.Visible Then
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            Info1.Text = "50" & Mid(Info1.Text, 3)
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        End If

        ' Columns are looked up by name in this block. The first missing name throws, which skips
        ' all formatting after it in the block and sets progress to 55.
        Try
            If bTrans = True Then
                ' The text 215 transaction-count column exists only in the two-level query.
                DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 215)).Style.HorizontalAlignment = AlignHorzEnum.Far
            End If

            If bSUMM = False Then
                DGrid1.Columns(strGlobalText(1, 103)).NumberFormat = "Standard"
                DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 103)).Style.HorizontalAlignment = AlignHorzEnum.Far
                DGrid1.Columns(strGlobalText(1, 104)).NumberFormat = "Standard"
                DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 104)).Style.HorizontalAlignment = AlignHorzEnum.Far
                DGrid1.Columns(strGlobalText(1, 105)).NumberFormat = "Standard"
                DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 105)).Style.HorizontalAlignment = AlignHorzEnum.Far
                DGrid1.Columns(strGlobalText(1, 107)).NumberFormat = "Standard"
                DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 107)).Style.HorizontalAlignment = AlignHorzEnum.Far
                DGrid1.Columns(strGlobalText(1, 106)).NumberFormat = "Standard"
                DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 106)).Style.HorizontalAlignment = AlignHorzEnum.Far

                ' Each grouping row listed in FilterStr formats the matching column by its text
                ' number. For example, row 6 maps to text 80 shown as a short date, rows 7 to 13
                ' map to texts 81 to 87, and rows 17 to 20 and 28 map to texts 64, 92, 93, 94 and
                ' 102.
                If InStr(FilterStr, ";6;", vbTextCompare) > 0 Then
                    DGrid1.Columns(strGlobalText(1, 80)).NumberFormat = "Short Date"
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 80)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";7;", vbTextCompare) > 0 Then
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 81)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";8;", vbTextCompare) > 0 Then
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 82)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";9;", vbTextCompare) > 0 Then
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 83)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";10;", vbTextCompare) > 0 Then
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 84)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";11;", vbTextCompare) > 0 Then
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 85)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";12;", vbTextCompare) > 0 Then
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 86)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";13;", vbTextCompare) > 0 Then
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 87)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";17;", vbTextCompare) > 0 Then
                    DGrid1.Columns(strGlobalText(1, 64)).NumberFormat = "Standard"
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 64)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";18;", vbTextCompare) > 0 Then
                    DGrid1.Columns(strGlobalText(1, 92)).NumberFormat = "Standard"
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 92)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";19;", vbTextCompare) > 0 Then
                    DGrid1.Columns(strGlobalText(1, 93)).NumberFormat = "Standard"
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 93)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";20;", vbTextCompare) > 0 Then
                    DGrid1.Columns(strGlobalText(1, 94)).NumberFormat = "Standard"
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 94)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If

                If InStr(FilterStr, ";28;", vbTextCompare) > 0 Then
                    DGrid1.Columns(strGlobalText(1, 102)).NumberFormat = "Standard"
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 102)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                If InStr(FilterStr, ";37;", vbTextCompare) > 0 Then
                End If
                ' Only one of the strBesucher column and the text 108 column is produced,
                ' following the same strBesucherAnzeige test used when the SQL was built.
                If strBesucherAnzeige = "1" Then
                    DGrid1.Columns(strBesucher).NumberFormat = "Standard"
                    DGrid1.Splits(0).DisplayColumns(strBesucher).Style.HorizontalAlignment = AlignHorzEnum.Far
                Else
                    DGrid1.Splits(0).DisplayColumns(strGlobalText(1, 108)).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
            Else
                For i = 1 To k3
                    DGrid1.Columns(sort(i)).NumberFormat = "Standard"
                    DGrid1.Splits(0).DisplayColumns(sort(i)).Style.HorizontalAlignment = AlignHorzEnum.Far
                Next
            End If
        Catch ex As Exception
            If InfoPanel.Visible Then
                If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
                Info1.Text = "55" & Mid(Info1.Text, 3)
                If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            End If

        End Try

        If InfoPanel.Visible Then
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            Info1.Text = "60" & Mid(Info1.Text, 3)
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        End If

        ' The first column's footer holds text 48. For grouped results, every column after
        ' iSpalten is summed over all rows, skipping non-numeric cells. For example, 12.5 and 7.5
        ' give 20.00, with separators taken from the current culture.
        DGrid1.ColumnFooters = True

        DGrid1.Columns(0).FooterText = strGlobalText(1, 48)
        If bSUMM = False Then
            For i = 1 To DGrid1.Columns.Count
                If i > iSpalten Then
                    Gesamtsumme = 0
                    For ii = 0 To DGrid1.Splits(0).Rows.Count - 1
                        If IsNumeric(DGrid1.Columns(i - 1).CellValue(ii)) Then Gesamtsumme += CDbl(DGrid1.Columns(i - 1).CellValue(ii))
                    Next
                    DGrid1.Columns(i - 1).FooterText = Format(Gesamtsumme, "#,0.00")
                    DGrid1.Splits(0).DisplayColumns(i - 1).FooterStyle.HorizontalAlignment = AlignHorzEnum.Far
                    DGrid1.Splits(0).DisplayColumns(i - 1).FooterStyle.WrapText = True
                End If
            Next
        Else
            ' For the flat listing, only the k2 columns named in sort are totalled. All other
            ' columns have no footer sum.
            For i = 1 To k2
                Gesamtsumme = 0
                For ii = 0 To DGrid1.Splits(0).Rows.Count - 1
                    If IsNumeric(DGrid1.Columns(sort(i)).CellValue(ii)) Then Gesamtsumme += CDbl(DGrid1.Columns(sort(i)).CellValue(ii))
                Next
                DGrid1.Columns(sort(i)).NumberFormat = "Standard"
                DGrid1.Splits(0).DisplayColumns(sort(i)).Style.HorizontalAlignment = AlignHorzEnum.Far
                DGrid1.Columns(sort(i)).FooterText = Format(Gesamtsumme, "#,0.00")
                DGrid1.Splits(0).DisplayColumns(sort(i)).FooterStyle.HorizontalAlignment = AlignHorzEnum.Far
                DGrid1.Splits(0).DisplayColumns(sort(i)).FooterStyle.WrapText = True
            Next
        End If

        If InfoPanel.Visible Then
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            Info1.Text = "70" & Mid(Info1.Text, 3)
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        End If

        ' Not every result shape has Datum and Uhrzeit columns, so a missing one is ignored.
        Try
            DGrid1.Columns("Datum").NumberFormat = "Short Date"
        Catch ex As Exception
        End Try
        Try
            DGrid1.Columns("Uhrzeit").NumberFormat = "Long Time"
        Catch ex As Exception
        End Try

        ' Columns after the grouping columns, the six value columns and (for bTrans) the count
        ' column get number formatting. For example, iSpalten 2 with bTrans starts at column 10,
        ' which catches the extra visitor or pivot value columns.
        If bSUMM = False Then
            For i = 1 To DGrid1.Columns.Count
                iAfter = 0
                If bTrans Then iAfter = 1
                If i > iSpalten + 6 + iAfter Then
                    DGrid1.Columns(i - 1).NumberFormat = "Standard"
                    DGrid1.Splits(0).DisplayColumns(i - 1).Style.HorizontalAlignment = AlignHorzEnum.Far
                End If
                DGrid1.Splits(0).DisplayColumns(i - 1).AutoSize()
            Next
        End If

        If InfoPanel.Visible Then
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
            Info1.Text = "80" & Mid(Info1.Text, 3)
            If G_DOEVENTS_AKTIV Then System.Windows.Forms.Application.DoEvents()
        End If

        Me.Cursor = Cursors.Default
        StatusBar1.Text = ""
        ' During an automatic timer run the controls stay locked after a successful run.
        If G_bAUTOMATISCHERTIMERDURCHLAUF <> True Then
            Sperren_Freigeben(True)
        End If

        ' glbSQL receives only the final WHERE clause, including the sale-type condition, and not
        ' the full statement.
        glbSQL = filt41

    End Sub


End Class
