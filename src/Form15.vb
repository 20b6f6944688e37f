' Shows three read-only FlexGrid tables for one branch and date, and appends lines to a log file
' on request. The branch and date are read from G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15 when the
' form loads. Each grid is filled from its own table (Abverk, Buchungen, Kassenbuecher) with
' captions and data rows. A last total row holds a sum kept in a private field. Each BeforeSort
' handler removes that last row, and the matching AfterSort handler appends it again from the
' stored sum, so the total stays at the bottom after every sort. FormSizing stacks the three grids
' and runs on every Layout and SizeChanged event.
Option Compare Text

Public Class Form15

    Public bGLBLSizing As Boolean
    ''' <summary>
    ''' Shared row buffer, refilled before every AddItem for data rows, caption sets and total rows
    ''' in all three grids. Index 0 always gets a single space and captions start at column 1, so
    ''' data columns are 1-based.
    ''' </summary>
    Public D_ZEILE(100) As String
    ''' <summary>
    ''' Running total of the Endbestand column (column 5) of KBJ_Grid3. It is set in Load and read
    ''' again by KBJ_Grid3_AfterSort to rebuild the total row.
    ''' </summary>
    Private G3_dblSum5 As Double
    ''' <summary>
    ''' Running totals of BarBetrag (column 6) and UnBarBetrag (column 7) in KBJ_Grid2. They are
    ''' reused by KBJ_Grid2_AfterSort.
    ''' </summary>
    Private G2_dblSum6 As Double
    Private G2_dblSum7 As Double
    ''' <summary>
    ''' Running total of Gesamtpreis (column 12) in KBJ_Grid1. It is reused by KBJ_Grid1_AfterSort.
    ''' </summary>
    Private G1_dblSum12 As Double


    Private Sub Form15_Layout(ByVal sender As Object, ByVal e As System.Windows.Forms.LayoutEventArgs) Handles Me.Layout
        FormSizing(Me)
    End Sub

    Private Sub Form15_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim f As New Form15

        MDruckenToolStripMenuItem.Visible = False
        ToolStripMenuItem2.Visible = False

        SizeForms(Me)

        TextBox_Form15(Me)

        Me.WindowState = FormWindowState.Maximized
        ' The wait cursor and hidden grids stay in place until all three grids are filled. Both
        ' are restored near the end of this method.
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        KBJ_Grid1.Visible = False
        KBJ_Grid2.Visible = False
        KBJ_Grid3.Visible = False
        Me.Text = strZAMTitel & strProdVers & " - " & strGlobalText(11, 1)

        Me.WindowState = FormWindowState.Maximized

        ' The sums are built with += in the loops below, so they must start from zero.
        G1_dblSum12 = 0.0
        G2_dblSum6 = 0.0
        G2_dblSum7 = 0.0
        G3_dblSum5 = 0.0

        Dim QSuchString As String

        ' Single quotes in the branch value are doubled so the SQL literal stays closed. For
        ' example, O'Neil becomes 'O''Neil'. The date entry goes through CDate, which throws if
        ' the entry is not a valid date, and then through strSQLDatum to get the database date
        ' literal.
        QSuchString = "Filiale = '" & Replace(HoleEintrag(G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15, 1, ";"), "'", "''") & "'"
        QSuchString = QSuchString & " and Datum = " & strSQLDatum(CDate(HoleEintrag(G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15, 5, ";")))
        bErg = NeueDBVerbindung("Abverk", "SELECT * FROM Abverk WHERE " & QSuchString)
        ' The rows are read from objDSet2 under the same table name that was passed to
        ' NeueDBVerbindung.
        objTabelleNEU = objDSet2.Tables("Abverk")

        KBJ_Grid1.Clear()
        ' Only the first row is kept; it receives the captions below. Column 0 plus 18 data
        ' columns gives 19.
        KBJ_Grid1.Rows.Count = 1
        KBJ_Grid1.Cols.Count = 19
        For i As Long = 0 To objTabelleNEU.Rows.Count - 1
            D_ZEILE(0) = " "
            D_ZEILE(1) = NixNullString(objTabelleNEU.Rows(i).Item("Filiale"))
            D_ZEILE(2) = NixNullString(objTabelleNEU.Rows(i).Item("Kasse"))
            D_ZEILE(3) = NixNullString(objTabelleNEU.Rows(i).Item("Datum"))
            D_ZEILE(4) = NixNullString(objTabelleNEU.Rows(i).Item("BonNr"))
            D_ZEILE(5) = NixNullString(objTabelleNEU.Rows(i).Item("Mitarbeiter"))
            ' Null times show as an empty cell. Other times use the named "Long Time" format.
            If Ischnull(objTabelleNEU.Rows(i).Item("Uhrzeit")) Then
                D_ZEILE(6) = ""
            Else
                D_ZEILE(6) = Format(objTabelleNEU.Rows(i).Item("Uhrzeit"), "Long Time")
            End If

            D_ZEILE(7) = NixNullString(objTabelleNEU.Rows(i).Item("ArtNr"))
            D_ZEILE(8) = NixNullString(objTabelleNEU.Rows(i).Item("ArtBez"))
            D_ZEILE(9) = NixNullString(Format(objTabelleNEU.Rows(i).Item("Menge"), G_AUSFORMAT))
            D_ZEILE(10) = NixNullString(Format(objTabelleNEU.Rows(i).Item("Einzelpreis"), G_AUSFORMAT))
            D_ZEILE(11) = NixNullString(Format(objTabelleNEU.Rows(i).Item("Nachlass"), G_AUSFORMAT))
            D_ZEILE(12) = NixNullString(Format(objTabelleNEU.Rows(i).Item("Gesamtpreis"), G_AUSFORMAT))
            ' Only numeric prices count toward the total. IsNumeric is False for DBNull, so prices
            ' of 10, null and 5.5 give 15.5.
            If IsNumeric(objTabelleNEU.Rows(i).Item("Gesamtpreis")) Then
                G1_dblSum12 += objTabelleNEU.Rows(i).Item("Gesamtpreis")
            End If
            D_ZEILE(13) = NixNullString(objTabelleNEU.Rows(i).Item("Steuer"))
            D_ZEILE(14) = NixNullString(objTabelleNEU.Rows(i).Item("Zahlart"))
            D_ZEILE(15) = NixNullString(objTabelleNEU.Rows(i).Item("Kunde"))
            D_ZEILE(16) = NixNullString(objTabelleNEU.Rows(i).Item("frei1"))
            D_ZEILE(17) = NixNullString(objTabelleNEU.Rows(i).Item("frei2"))
            D_ZEILE(18) = NixNullString(objTabelleNEU.Rows(i).Item("frei3"))
            KBJ_Grid1.AddItem(D_ZEILE)
        Next

        KBJ_Grid1.ShowSort = True
        KBJ_Grid1.ShowCellLabels = True
        KBJ_Grid1.TopRow = -1
        ' Captions for columns 1 to 15 come from strGlobalText section 11, entries 7 to 21.
        D_ZEILE(0) = " "
        D_ZEILE(1) = strGlobalText(11, 7)
        D_ZEILE(2) = strGlobalText(11, 8)
        D_ZEILE(3) = strGlobalText(11, 9)
        D_ZEILE(4) = strGlobalText(11, 10)
        D_ZEILE(5) = strGlobalText(11, 11)
        D_ZEILE(6) = strGlobalText(11, 12)
        D_ZEILE(7) = strGlobalText(11, 13)
        D_ZEILE(8) = strGlobalText(11, 14)
        D_ZEILE(9) = strGlobalText(11, 15)
        D_ZEILE(10) = strGlobalText(11, 16)
        D_ZEILE(11) = strGlobalText(11, 17)
        D_ZEILE(12) = strGlobalText(11, 18)
        D_ZEILE(13) = strGlobalText(11, 19)
        D_ZEILE(14) = strGlobalText(11, 20)
        D_ZEILE(15) = strGlobalText(11, 21)

        ' bJalvitec picks which text set labels the free columns 16 to 18.
        If bJalvitec Then
            D_ZEILE(16) = strGlobalText(11, 22)
            D_ZEILE(17) = strGlobalText(11, 23)
            D_ZEILE(18) = strGlobalText(11, 24)
        Else
            D_ZEILE(16) = strGlobalText(11, 25)
            D_ZEILE(17) = strGlobalText(11, 26)
            D_ZEILE(18) = strGlobalText(11, 27)
        End If
        ' Column 0 keeps no caption, so the loop starts at 1.
        For i As Integer = 1 To 18
            KBJ_Grid1.Cols(i).Caption = D_ZEILE(i)
        Next

        ' Every index up to 18 is overwritten. Because D_ZEILE is shared, the last data row would
        ' otherwise show through in the total row.
        D_ZEILE(0) = " "
        D_ZEILE(1) = strGlobalText(11, 28)
        D_ZEILE(2) = ""
        D_ZEILE(3) = ""
        D_ZEILE(4) = ""
        D_ZEILE(5) = ""
        D_ZEILE(6) = ""
        D_ZEILE(7) = ""
        D_ZEILE(8) = ""
        D_ZEILE(9) = ""
        D_ZEILE(10) = ""
        D_ZEILE(11) = ""
        D_ZEILE(12) = Format(G1_dblSum12, G_AUSFORMAT)
        D_ZEILE(13) = ""
        D_ZEILE(14) = ""
        D_ZEILE(15) = ""
        D_ZEILE(16) = ""
        D_ZEILE(17) = ""
        D_ZEILE(18) = ""
        KBJ_Grid1.AddItem(D_ZEILE)
        ' The columns are sized after the total row is added, so the widths also fit the formatted
        ' sum.
        KBJ_Grid1.AutoSizeCols()

        ' The branch and date filter is rebuilt exactly as for Abverk, so all three grids show the
        ' same branch and day.
        QSuchString = "Filiale = '" & Replace(HoleEintrag(G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15, 1, ";"), "'", "''") & "'"
        QSuchString = QSuchString & " and Datum = " & strSQLDatum(CDate(HoleEintrag(G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15, 5, ";")))
        bErg = NeueDBVerbindung("Buchungen", "SELECT * FROM Buchungen WHERE " & QSuchString)
        objTabelleNEU = objDSet2.Tables("Buchungen")

        KBJ_Grid2.Clear()
        KBJ_Grid2.Rows.Count = 1
        ' Column 0 plus 14 data columns.
        KBJ_Grid2.Cols.Count = 15
        For i As Long = 0 To objTabelleNEU.Rows.Count - 1
            D_ZEILE(0) = " "
            D_ZEILE(1) = NixNullString(objTabelleNEU.Rows(i).Item("Filiale"))
            D_ZEILE(2) = NixNullString(objTabelleNEU.Rows(i).Item("Kasse"))
            D_ZEILE(3) = NixNullString(objTabelleNEU.Rows(i).Item("Datum"))
            If Ischnull(objTabelleNEU.Rows(i).Item("Uhrzeit")) Then
                D_ZEILE(4) = ""
            Else
                D_ZEILE(4) = Format(objTabelleNEU.Rows(i).Item("Uhrzeit"), "Long Time")
            End If

            D_ZEILE(5) = NixNullString(objTabelleNEU.Rows(i).Item("Mitarbeiter"))
            D_ZEILE(6) = NixNullString(Format(objTabelleNEU.Rows(i).Item("BarBetrag"), G_AUSFORMAT))
            ' The cash and non-cash amounts are summed separately, and only when numeric. They
            ' fill columns 6 and 7 of the total row.
            If IsNumeric(objTabelleNEU.Rows(i).Item("BarBetrag")) Then
                G2_dblSum6 += objTabelleNEU.Rows(i).Item("BarBetrag")
            End If
            D_ZEILE(7) = NixNullString(Format(objTabelleNEU.Rows(i).Item("UnBarBetrag"), G_AUSFORMAT))
            If IsNumeric(objTabelleNEU.Rows(i).Item("UnBarBetrag")) Then
                G2_dblSum7 += objTabelleNEU.Rows(i).Item("UnBarBetrag")
            End If
            D_ZEILE(8) = NixNullString(objTabelleNEU.Rows(i).Item("Steuersatz"))
            D_ZEILE(9) = NixNullString(objTabelleNEU.Rows(i).Item("Buchungstext"))
            D_ZEILE(10) = NixNullString(objTabelleNEU.Rows(i).Item("Belegnummer"))
            D_ZEILE(11) = NixNullString(objTabelleNEU.Rows(i).Item("GegenKontoKasse"))
            D_ZEILE(12) = NixNullString(objTabelleNEU.Rows(i).Item("Buchungskonto"))
            D_ZEILE(13) = NixNullString(objTabelleNEU.Rows(i).Item("Kundennummer"))
            D_ZEILE(14) = NixNullString(objTabelleNEU.Rows(i).Item("Bemerkung"))
            KBJ_Grid2.AddItem(D_ZEILE)
        Next

        KBJ_Grid2.ShowSort = True
        KBJ_Grid2.ShowCellLabels = True
        KBJ_Grid2.TopRow = -1
        D_ZEILE(0) = " "
        D_ZEILE(1) = strGlobalText(11, 29)
        D_ZEILE(2) = strGlobalText(11, 30)
        D_ZEILE(3) = strGlobalText(11, 31)
        D_ZEILE(4) = strGlobalText(11, 32)
        D_ZEILE(5) = strGlobalText(11, 33)
        D_ZEILE(6) = strGlobalText(11, 34)
        D_ZEILE(7) = strGlobalText(11, 35)
        D_ZEILE(8) = strGlobalText(11, 36)
        D_ZEILE(9) = strGlobalText(11, 37)
        D_ZEILE(10) = strGlobalText(11, 38)
        D_ZEILE(11) = strGlobalText(11, 39)
        D_ZEILE(12) = strGlobalText(11, 40)
        D_ZEILE(13) = strGlobalText(11, 41)
        D_ZEILE(14) = strGlobalText(11, 42)
        For i As Integer = 1 To 14
            KBJ_Grid2.Cols(i).Caption = D_ZEILE(i)
        Next

        D_ZEILE(0) = " "
        D_ZEILE(1) = strGlobalText(11, 43)
        D_ZEILE(2) = ""
        D_ZEILE(3) = ""
        D_ZEILE(4) = ""
        D_ZEILE(5) = ""
        D_ZEILE(6) = Format(G2_dblSum6, G_AUSFORMAT)
        D_ZEILE(7) = Format(G2_dblSum7, G_AUSFORMAT)
        D_ZEILE(8) = ""
        D_ZEILE(9) = ""
        D_ZEILE(10) = ""
        D_ZEILE(11) = ""
        D_ZEILE(12) = ""
        D_ZEILE(13) = ""
        D_ZEILE(14) = ""
        KBJ_Grid2.AddItem(D_ZEILE)
        KBJ_Grid2.AutoSizeCols()

        QSuchString = "Filiale = '" & Replace(HoleEintrag(G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15, 1, ";"), "'", "''") & "'"
        QSuchString = QSuchString & " and Datum = " & strSQLDatum(CDate(HoleEintrag(G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15, 5, ";")))
        ' This condition is part of the SQL text, so the database evaluates it, and only rows with
        ' a numeric Endbestand are loaded.
        QSuchString = QSuchString & " and isnumeric(Endbestand)"
        bErg = NeueDBVerbindung("Kassenbuecher", "SELECT * FROM Kassenbuecher WHERE " & QSuchString)
        objTabelleNEU = objDSet2.Tables("Kassenbuecher")
        KBJ_Grid3.Clear()
        KBJ_Grid3.Rows.Count = 1
        ' Column 0 plus 5 data columns.
        KBJ_Grid3.Cols.Count = 6
        For i As Long = 0 To objTabelleNEU.Rows.Count - 1
            D_ZEILE(0) = " "
            D_ZEILE(1) = NixNullString(objTabelleNEU.Rows(i).Item("Filiale"))
            D_ZEILE(2) = NixNullString(objTabelleNEU.Rows(i).Item("Kasse"))
            D_ZEILE(3) = NixNullString(objTabelleNEU.Rows(i).Item("Datum"))
            D_ZEILE(4) = NixNullString(objTabelleNEU.Rows(i).Item("Buchungstext"))
            D_ZEILE(5) = NixNullString(Format(objTabelleNEU.Rows(i).Item("Endbestand"), G_AUSFORMAT))
            If IsNumeric(objTabelleNEU.Rows(i).Item("Endbestand")) Then
                G3_dblSum5 += objTabelleNEU.Rows(i).Item("Endbestand")
            End If
            KBJ_Grid3.AddItem(D_ZEILE)
        Next

        KBJ_Grid3.ShowSort = True
        KBJ_Grid3.ShowCellLabels = True
        KBJ_Grid3.TopRow = -1
        D_ZEILE(0) = " "
        D_ZEILE(1) = strGlobalText(11, 44)
        D_ZEILE(2) = strGlobalText(11, 45)
        D_ZEILE(3) = strGlobalText(11, 46)
        D_ZEILE(4) = strGlobalText(11, 47)
        D_ZEILE(5) = strGlobalText(11, 48)
        For i As Integer = 1 To 5
            KBJ_Grid3.Cols(i).Caption = D_ZEILE(i)
        Next

        D_ZEILE(0) = " "
        D_ZEILE(1) = strGlobalText(11, 49)
        D_ZEILE(2) = ""
        D_ZEILE(3) = ""
        D_ZEILE(4) = ""
        D_ZEILE(5) = Format(G3_dblSum5, G_AUSFORMAT)
        KBJ_Grid3.AddItem(D_ZEILE)
        KBJ_Grid3.AutoSizeCols()

        KBJ_Grid1.ScrollBars = ScrollBars.Both
        KBJ_Grid2.ScrollBars = ScrollBars.Both
        KBJ_Grid3.ScrollBars = ScrollBars.Both
        KBJ_Grid1.AllowEditing = False
        KBJ_Grid2.AllowEditing = False
        KBJ_Grid3.AllowEditing = False
        ' Editing and dragging are switched off. The captions, the total row and the sort handlers
        ' all depend on fixed column positions and on the total row staying last.
        KBJ_Grid1.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        KBJ_Grid2.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        KBJ_Grid3.AllowDragging = C1.Win.C1FlexGrid.AllowDraggingEnum.None
        Me.Cursor = System.Windows.Forms.Cursors.Default
        KBJ_Grid1.Visible = True
        KBJ_Grid2.Visible = True
        KBJ_Grid3.Visible = True

        KBJ_Grid1.ScrollBars = ScrollBars.Both
        KBJ_Grid2.ScrollBars = ScrollBars.Both
        KBJ_Grid3.ScrollBars = ScrollBars.Both
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        G_NEUE_ABVERKAUFSZEILE_AUS_FORM13 = ""
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        G_NEUE_ABVERKAUFSZEILE_AUS_FORM13 = ""
        Me.Hide()
        Me.Close()
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        If MsgBox(strGlobalText(5, 69), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = vbYes Then
            If MSDE Then
                SQL_objDAdapter2.Update(objDSet2, strGlobalAbverkaufsTabelle)
            Else
                objDAdapter2.Update(objDSet2, strGlobalAbverkaufsTabelle)
            End If
            objTabelleNEU = Nothing
            Me.Hide()
            Me.Close()
        End If
    End Sub

    Sub Neuer_DS_Einfuegen()

    End Sub

    ''' <summary>
    ''' Appends strZeile as one line to Besucherstatistik_Aenderungen.log in the Protokol folder
    ''' under strSicherungsPfad. FileMode.Append creates the file if it is missing.
    ''' </summary>
    Public Sub Schreibe_Protokoll_Datei(ByVal strZeile As String)
        Dim Ausgabedatei As System.IO.FileStream
        Dim Anhangdatei As String = strSicherungsPfad & "\Protokol\Besucherstatistik_Aenderungen.log"
        Dim sout As System.IO.StreamWriter
        Dim ex As Exception

        Try
            ' If the file cannot be opened, for example because the folder does not exist, a
            ' message with Err.Number and Err.Description is shown and nothing is written.
            Ausgabedatei = New System.IO.FileStream(Anhangdatei, System.IO.FileMode.Append)
        Catch ex
            MsgBox(strGlobalText(11, 54) & " " & Err.Number & ": " & Err.Description)
            Exit Sub
        End Try
        ' Encoding.Default writes in the system's default code page. Closing the writer also
        ' closes the FileStream under it.
        sout = New System.IO.StreamWriter(Ausgabedatei, System.Text.Encoding.Default)
        sout.WriteLine(strZeile)
        sout.Close()

    End Sub

    Private Sub Form15_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        FormSizing(Me)
    End Sub

    ''' <summary>
    ''' Each grid is as wide as the form minus 2.5 horizontal offsets. The height below the menu
    ''' strip, minus 1.5 vertical offsets, is split 55/30/15 and the grids are stacked with no gaps.
    ''' </summary>
    Public Sub FormSizing(ByVal F As Form15)
        Dim dblCalcHeight As Double
        F.SuspendLayout()
        F.KBJ_Grid1.Width = F.Width - (2.5 * G_iAUSWERTUNGSPOSHORIZ)
        F.KBJ_Grid2.Width = F.Width - (2.5 * G_iAUSWERTUNGSPOSHORIZ)
        F.KBJ_Grid3.Width = F.Width - (2.5 * G_iAUSWERTUNGSPOSHORIZ)
        ' Worked example: a form height of 800, a menu height of 24 and a vertical offset of 40
        ' give 716. Grid1 is then 394 high at top 24, Grid2 is 215 high at top 418, and Grid3 is
        ' 107 high at top 633.
        dblCalcHeight = (F.Height - F.MenuStrip1.Height) - (1.5 * G_iAUSWERTUNGSPOSVERT)
        F.KBJ_Grid1.Top = F.MenuStrip1.Height
        ' Assigning a Double to an Integer height rounds it, so 393.8 becomes 394.
        F.KBJ_Grid1.Height = dblCalcHeight * 0.55
        F.KBJ_Grid2.Top = F.KBJ_Grid1.Top + F.KBJ_Grid1.Height
        F.KBJ_Grid2.Height = dblCalcHeight * 0.3
        F.KBJ_Grid3.Top = F.KBJ_Grid2.Top + F.KBJ_Grid2.Height
        F.KBJ_Grid3.Height = dblCalcHeight * 0.15

        KBJ_Grid1.ScrollBars = ScrollBars.Both
        KBJ_Grid2.ScrollBars = ScrollBars.Both
        KBJ_Grid3.ScrollBars = ScrollBars.Both

        F.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Tag 1 closes the form, Tag 2 prints and Tag 4 opens the help topic "KBJournal".
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)

        Dim bLuL As Boolean = False

        Select Case e.Button.Tag
            Case Is = 1
                Me.Close()
            Case Is = 2
                If KBJ_Grid1.Rows.Count = 0 Then
                    MsgBox(strGlobalText(11, 53))
                    Exit Sub
                End If
                If G_DRUCKEN_MIT_LuL And bLuL Then
                    LuLDrucken1(objDSet1, "KBJournal_1")
                    LuLDrucken1(objDSet2, "KBJournal_2")
                    LuLDrucken1(objDSet3, "KBJournal_3")
                Else
                    ' This branch prints only KBJ_Grid1, through its GridPrinter document.
                    Dim p As C1.Win.C1FlexGrid.GridPrinter = KBJ_Grid1.PrintParameters
                    p.PrintDocument.Print()
                End If

            Case Is = 4
                HilfeAnzeigen(Me, "KBJournal", 1)
        End Select
    End Sub

    ''' <summary>
    ''' Runs after a sort of KBJ_Grid2. It appends the total row again from the stored sums, because
    ''' KBJ_Grid2_BeforeSort removed it. The label comes from strGlobalText(11, 50), while Load used
    ''' entry 43.
    ''' </summary>
    Private Sub KBJ_Grid2_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles KBJ_Grid2.AfterSort

        D_ZEILE(0) = " "
        D_ZEILE(1) = strGlobalText(11, 50)
        D_ZEILE(2) = ""
        D_ZEILE(3) = ""
        D_ZEILE(4) = ""
        D_ZEILE(5) = ""
        D_ZEILE(6) = Format(G2_dblSum6, G_AUSFORMAT)
        D_ZEILE(7) = Format(G2_dblSum7, G_AUSFORMAT)
        D_ZEILE(8) = ""
        D_ZEILE(9) = ""
        D_ZEILE(10) = ""
        D_ZEILE(11) = ""
        D_ZEILE(12) = ""
        D_ZEILE(13) = ""
        D_ZEILE(14) = ""
        KBJ_Grid2.AddItem(D_ZEILE)
    End Sub

    ''' <summary>
    ''' Drops the last row, which is the total row added in Load or in the previous AfterSort, so it
    ''' is not sorted in with the data. Each call must be followed by KBJ_Grid2_AfterSort, or the
    ''' total is lost.
    ''' </summary>
    Private Sub KBJ_Grid2_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles KBJ_Grid2.BeforeSort
        Dim f As New Form15
        f.SuspendLayout()
        KBJ_Grid2.Rows.Count = KBJ_Grid2.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' Appends the Grid3 total row again after sorting, labelled with strGlobalText(11, 51) instead
    ''' of entry 49.
    ''' </summary>
    Private Sub KBJ_Grid3_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles KBJ_Grid3.AfterSort
        Dim f As New Form15

        D_ZEILE(0) = " "
        D_ZEILE(1) = strGlobalText(11, 51)
        D_ZEILE(2) = ""
        D_ZEILE(3) = ""
        D_ZEILE(4) = ""
        D_ZEILE(5) = Format(G3_dblSum5, G_AUSFORMAT)
        KBJ_Grid3.AddItem(D_ZEILE)
        f.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Removes the Grid3 total row before sorting. KBJ_Grid3_AfterSort restores it.
    ''' </summary>
    Private Sub KBJ_Grid3_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles KBJ_Grid3.BeforeSort
        KBJ_Grid3.Rows.Count = KBJ_Grid3.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' Appends the Grid1 total row again after sorting, with the label from strGlobalText(11, 52)
    ''' and the sum in column 12.
    ''' </summary>
    Private Sub KBJ_Grid1_AfterSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles KBJ_Grid1.AfterSort

        D_ZEILE(0) = " "
        D_ZEILE(1) = strGlobalText(11, 52)
        D_ZEILE(2) = ""
        D_ZEILE(3) = ""
        D_ZEILE(4) = ""
        D_ZEILE(5) = ""
        D_ZEILE(6) = ""
        D_ZEILE(7) = ""
        D_ZEILE(8) = ""
        D_ZEILE(9) = ""
        D_ZEILE(10) = ""
        D_ZEILE(11) = ""
        D_ZEILE(12) = Format(G1_dblSum12, G_AUSFORMAT)
        D_ZEILE(13) = ""
        D_ZEILE(14) = ""
        D_ZEILE(15) = ""
        D_ZEILE(16) = ""
        D_ZEILE(17) = ""
        D_ZEILE(18) = ""
        KBJ_Grid1.AddItem(D_ZEILE)
    End Sub

    ''' <summary>
    ''' Removes the Grid1 total row before sorting. KBJ_Grid1_AfterSort restores it.
    ''' </summary>
    Private Sub KBJ_Grid1_BeforeSort(ByVal sender As Object, ByVal e As C1.Win.C1FlexGrid.SortColEventArgs) Handles KBJ_Grid1.BeforeSort
        KBJ_Grid1.Rows.Count = KBJ_Grid1.Rows.Count - 1
    End Sub

    ''' <summary>
    ''' Sets the menu texts and tooltips from strGlobalText section 11. Load calls it after
    ''' SizeForms.
    ''' </summary>
    Public Sub TextBox_Form15(ByVal f As Form15)
        f.MSchliessenToolStripMenuItem.Text = strGlobalText(11, 2)
        f.MSchliessenToolStripMenuItem.ToolTipText = strGlobalText(11, 3)
        f.MDruckenToolStripMenuItem.Text = strGlobalText(11, 55)
        f.MDruckenToolStripMenuItem.ToolTipText = strGlobalText(11, 56)

        f.MHilfeToolStripMenuItem.Text = strGlobalText(11, 4)
        f.MHilfeToolStripMenuItem.ToolTipText = strGlobalText(11, 5)

        f.MDateiToolStripMenuItem.Text = strGlobalText(11, 6)


    End Sub

    Private Sub MSchliessenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MSchliessenToolStripMenuItem.Click
        Me.Close()
    End Sub

    Private Sub MHilfeToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MHilfeToolStripMenuItem.Click
        HilfeAnzeigen(Me, "KBJournal", 1)
    End Sub

    ''' <summary>
    ''' Uses the same print logic as toolbar Tag 2 and prints only KBJ_Grid1. The menu item is
    ''' hidden in Load.
    ''' </summary>
    Private Sub MDruckenToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MDruckenToolStripMenuItem.Click
        Dim bLuL As Boolean = False

        If KBJ_Grid1.Rows.Count = 0 Then
            MsgBox(strGlobalText(11, 53))
            Exit Sub
        End If
        If G_DRUCKEN_MIT_LuL And bLuL Then
            LuLDrucken1(objDSet1, "KBJournal_1")
            LuLDrucken1(objDSet2, "KBJournal_2")
            LuLDrucken1(objDSet3, "KBJournal_3")
        Else
            Dim p As C1.Win.C1FlexGrid.GridPrinter = KBJ_Grid1.PrintParameters
            p.PrintDocument.Print()
        End If
    End Sub

    Private Sub KBJ_Grid2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KBJ_Grid2.Click

    End Sub

    Private Sub KBJ_Grid1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles KBJ_Grid1.Click

    End Sub
End Class
