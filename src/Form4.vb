' Edits the program settings kept in ZAM.ini. Form4_Load copies global values into the controls,
' and Button1_Click writes them back by replacing only this dialog's keys through INIEintrag,
' leaving all other lines in the file as they are. Most button and menu events reach their working
' routine through a small forwarding handler that carries the Handles clause. One OpenFileDialog1
' is shared by every file and folder picker, so each picker sets its own filter and title and
' clears FileName afterwards. Option Compare Text makes string comparisons with =
' case-insensitive, which INIEintrag relies on to match keys.
Option Compare Text

Partial Public Class Form4
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Shared by every picker in this form; each caller sets Filter and Title again because the
    ''' previous caller's settings stay on the instance.
    ''' </summary>
    Friend WithEvents OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TextBox21 As System.Windows.Forms.TextBox
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    ''' <summary>
    ''' Holds the connection text tested by Button13_Click; it stays hidden until
    ''' TextBox21_DoubleClick reveals it.
    ''' </summary>
    Friend WithEvents TextBox34 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox61 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox12 As System.Windows.Forms.ComboBox
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    ''' <summary>
    ''' Accepts only whole numbers from 3 to 99; txt_AnzahlKonfigDateien_LostFocus enforces this.
    ''' </summary>
    Friend WithEvents txt_AnzahlKonfigDateien As System.Windows.Forms.TextBox

    ''' <summary>
    ''' The tab control fills the form below the menu strip, less a horizontal margin on each side
    ''' and a vertical margin at the bottom. The grid is then centred in the tab: with a tab width
    ''' of 800, a vertical margin of 20 and a grid Left of 10, the width becomes 770 and Left
    ''' becomes the tab's Left plus 15. The division gives a Double, which is rounded when it is
    ''' assigned to Left.
    ''' </summary>
    Public Sub FormSizing(F As Form4)
        F.SuspendLayout()
        F.TabControl1.Width = F.Width - G_iAUSWERTUNGSPOSHORIZ - F.TabControl1.Left - G_iAUSWERTUNGSPOSHORIZ
        F.TabControl1.Top = F.MenuStrip1.Height
        F.TabControl1.Height = F.Height - F.MenuStrip1.Height - G_iAUSWERTUNGSPOSVERT
        F.C1ConfGrid.Width = TabControl1.Width - G_iAUSWERTUNGSPOSVERT - F.C1ConfGrid.Left
        F.C1ConfGrid.Left = TabControl1.Left + (TabControl1.Width - F.C1ConfGrid.Width) / 2
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Runs on every resize, so the layout above is recomputed from the current form size each
    ''' time.
    ''' </summary>
    Private Sub Form4_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        FormSizing(Me)
    End Sub

    ''' <summary>
    ''' Hides the test section again and clears its text, so the next reveal starts empty.
    ''' </summary>
    Private Sub Button14_Click(sender As Object, e As EventArgs)
        TextBox34.Visible = False
        Button14.Visible = False
        Button13.Visible = False
        TextBox34.Text = ""
        TextBox21.Focus()
    End Sub

    ''' <summary>
    ''' The test section appears only when the text equals one of the two passwords; UCase on both
    ''' sides makes the match ignore case. Any other text leaves the section hidden and does
    ''' nothing.
    ''' </summary>
    Private Sub TextBox21_DoubleClick(sender As Object, e As EventArgs)
        If UCase(TextBox21.Text) = UCase(strChefPass) Or
            UCase(TextBox21.Text) = UCase(strZAM_MasterPass) Then
            TextBox34.Visible = True
            ToolTip1.SetToolTip(TextBox34, "Achtung bei 'rekursiven' Update/Set-Statements: update abverk set stueckzahl = stueckzahl * Menge liefert bei Stueckzahl = 5 und Menge = 7 nicht 35 als neuen Wert des Feldes Stueckzahl, sondern 245 (= 5 * 7 * 7)!?!!!")
            Button14.Visible = True
            Button13.Visible = True
            TextBox34.Focus()
        End If
    End Sub
    Private Sub TextBox21_TextChanged(sender As Object, e As EventArgs) Handles TextBox21.TextChanged

    End Sub
    'Datenbank prüfen
    Private Sub Button13_Click(sender As Object, e As EventArgs)
        ' Passes the typed text as SQLVerbindung to a DatenSammler bound to the main database and
        ' the sales table. Without a main database name, only a message is shown. While Verbinden
        ' runs, the form is disabled and a wait cursor is shown.
        Dim vorl As String
        If Not Ischnull(TextBox34.Text) Then
            vorl = TextBox34.Text
            If Len(strHauptdatenbank) = 0 Then
                MsgBox(strGlobalText(2, 57))
            Else
                Cursor = Cursors.WaitCursor
                Me.Enabled = False
                Dim datensammler As New Datenzugriff.DatenSammler
                datensammler.Datenbank = strHauptdatenbank
                datensammler.Tabelle = strGlobalAbverkaufsTabelle
                datensammler.AnzeigeObj = Nothing
                datensammler.Anzahlberechnen = CObj(True)
                datensammler.SQLVerbindung = vorl
                datensammler.Verbinden()
                ' Only on success is the section hidden and cleared. On an error it stays open
                ' with its text, so it can be corrected and tried again.
                If Not datensammler.bDatFehler Then
                    Cursor = Cursors.Default
                    ' The record count is shown only when it is above zero; otherwise a bare "OK
                    ' !" appears.
                    If datensammler.AnzahlDS > 0 Then
                        MsgBox("OK ! (" & CStr(datensammler.AnzahlDS) & ")")
                    Else
                        MsgBox("OK !")
                    End If
                    TextBox34.Visible = False
                    Button14.Visible = False
                    Button13.Visible = False
                    TextBox34.Text = ""
                    TextBox21.Focus()
                End If
                ' Reached on both success and error, so the cursor and the enabled state are
                ' always restored after Verbinden returns.
                Cursor = Cursors.Default
                Me.Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' An empty timer value is allowed. Anything else must have the shape hh:mm: exactly five
    ''' characters, with numeric positions 1 to 2 and 4 to 5 and a colon at position 3. "07:30"
    ''' passes, while "7:30" (length 4) and "07-30" (no colon) are cleared, and focus returns to the
    ''' box.
    ''' </summary>
    Private Sub TextBox36_LostFocus(sender As Object, e As EventArgs) Handles TextBox36.LostFocus
        If Not Ischnull(TextBox36.Text) Then
            If Len(TextBox36.Text) <> 5 Then
                MsgBox(strGlobalText(4, 85))
                TextBox36.Text = ""
                TextBox36.Focus()
            Else
                If Not IsNumeric(Mid(TextBox36.Text, 1, 2)) Or
                    Not IsNumeric(Mid(TextBox36.Text, 4, 2)) Or
                    Mid(TextBox36.Text, 3, 1) <> ":" Then
                    MsgBox(strGlobalText(4, 85))
                    TextBox36.Text = ""
                    TextBox36.Focus()
                End If
            End If
        End If
    End Sub

    'Datei aussuchen
    Private Sub Button15_Click(sender As Object, e As EventArgs)
        ' The filter text depends on MSDE. The ShowDialog result is not checked; a cancel is
        ' recognised only because FileName is cleared at the end of every use, so it is still
        ' empty after a cancelled dialog.
        If MSDE Then
            OpenFileDialog1.Filter = strGlobalText(4, 71)
        Else
            OpenFileDialog1.Filter = strGlobalText(4, 70)
        End If
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Title = strGlobalText(4, 72)
        OpenFileDialog1.ShowDialog()
        If Len(OpenFileDialog1.FileName) > 0 Then
            TextBox37.Text = OpenFileDialog1.FileName
        End If
        ' Clearing FileName keeps this name from being pre-filled in the next dialog, and it keeps
        ' the length test above meaningful.
        OpenFileDialog1.FileName = ""
    End Sub
    'Datei aussuchen
    Private Sub Button16_Click(sender As Object, e As EventArgs)
        If MSDE Then
            OpenFileDialog1.Filter = strGlobalText(4, 71)
        Else
            OpenFileDialog1.Filter = strGlobalText(4, 70)
        End If
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Title = strGlobalText(4, 72)
        OpenFileDialog1.ShowDialog()
        If Len(OpenFileDialog1.FileName) > 0 Then
            TextBox38.Text = OpenFileDialog1.FileName
        End If
        OpenFileDialog1.FileName = ""
    End Sub

    Private Sub Button17_Click(sender As Object, e As EventArgs)
        ' strDataPfad is joined directly to the file name, so it must already end with a path
        ' separator.
        Process.Start("notepad.exe", strDataPfad & "SAPMaterial.ini")
    End Sub


    Private Sub Label21_Click(sender As Object, e As EventArgs) Handles Label21.Click

    End Sub

    ''' <summary>
    ''' The handlers with the suffix _1 carry the Handles clauses and forward to routines without
    ''' one. This lets those routines also be called directly, for example from the menu items
    ''' further down.
    ''' </summary>
    Private Sub Button17_Click_1(sender As Object, e As EventArgs) Handles Button17.Click

        Button17_Click(sender, e)

    End Sub

    Private Sub Button4_Click_1(sender As Object, e As EventArgs) Handles Button4.Click

        Button4_Click(sender, e)

    End Sub

    Private Sub Button3_Click_1(sender As Object, e As EventArgs) Handles Button3.Click

        Button3_Click(sender, e)

    End Sub

    Private Sub Button15_Click_1(sender As Object, e As EventArgs) Handles Button15.Click

        Button15_Click(sender, e)

    End Sub

    Private Sub Button16_Click_1(sender As Object, e As EventArgs) Handles Button16.Click

        Button16_Click(sender, e)

    End Sub

    Private Sub Button5_Click_1(sender As Object, e As EventArgs) Handles Button5.Click

        Button5_Click(sender, e)

    End Sub

    Private Sub Button6_Click_1(sender As Object, e As EventArgs) Handles Button6.Click

        Button6_Click(sender, e)

    End Sub

    Private Sub Button7_Click_1(sender As Object, e As EventArgs) Handles Button7.Click

        Button7_Click(sender, e)

    End Sub

    Private Sub Button9_Click_1(sender As Object, e As EventArgs) Handles Button9.Click

        Button9_Click(sender, e)

    End Sub

    Private Sub Button8_Click_1(sender As Object, e As EventArgs) Handles Button8.Click

        Button8_Click(sender, e)

    End Sub

    Private Sub Button10_Click_1(sender As Object, e As EventArgs) Handles Button10.Click

        Button10_Click(sender, e)

    End Sub

    Private Sub Button11_Click_1(sender As Object, e As EventArgs) Handles Button11.Click

        Button11_Click(sender, e)

    End Sub

    Private Sub Button14_Click_1(sender As Object, e As EventArgs) Handles Button14.Click

        Button14_Click(sender, e)

    End Sub

    Private Sub Button13_Click_1(sender As Object, e As EventArgs) Handles Button13.Click

        Button13_Click(sender, e)

    End Sub

    Private Sub Button12_Click_1(sender As Object, e As EventArgs) Handles Button12.Click

        Button12_Click(sender, e)

    End Sub

    Private Sub Button2_Click_1(sender As Object, e As EventArgs) Handles Button2.Click

        Button2_Click(sender, e)

    End Sub

    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click

        Button1_Click(sender, e)

    End Sub

    ''' <summary>
    ''' TextBox21_DoubleClick has no Handles clause of its own; the double-click reaches it only
    ''' through this forwarding handler.
    ''' </summary>
    Private Sub TextBox21_DoubleClick1(sender As Object, e As EventArgs) Handles TextBox21.DoubleClick

        TextBox21_DoubleClick(sender, e)

    End Sub

    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click
        ' A backslash is put before "Protokol", so strSicherungsPfad is expected without a
        ' trailing separator, unlike strDataPfad.
        Process.Start("notepad.exe", strSicherungsPfad & "\Protokol\TimerImportGesamt.log")
    End Sub

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        Process.Start("notepad.exe", strSicherungsPfad & "\Protokol\AktuellerTimerImport.log")
    End Sub

    ''' <summary>
    ''' Moves focus to the first input of the selected tab page. Indexes 0 to 4 are covered; any
    ''' other index leaves focus where it is.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 0 Then
            TextBox21.Focus()
        ElseIf TabControl1.SelectedIndex = 1 Then
            TextBox2.Focus()
        ElseIf TabControl1.SelectedIndex = 2 Then
            TextBox36.Focus()
        ElseIf TabControl1.SelectedIndex = 3 Then
            C1ConfGrid.Focus()
        ElseIf TabControl1.SelectedIndex = 4 Then
            ComboBox1.Focus()
        End If
    End Sub

    ''' <summary>
    ''' A folder is picked through a file dialog pre-filled with a name, and the folder part of the
    ''' chosen path is kept. For "C:\Daten\x.txt", LastIndexOf gives 8 (zero-based), and Mid with
    ''' length 8 returns "C:\Daten" without the trailing backslash. The InStr result only checks
    ''' that a backslash exists.
    ''' </summary>
    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        Dim vorlslash As Integer, vorl As Integer

        OpenFileDialog1.Filter = strGlobalText(4, 35)
        OpenFileDialog1.FileName = strGlobalText(4, 36)
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Title = strGlobalText(4, 95)
        OpenFileDialog1.ShowDialog()
        If Len(OpenFileDialog1.FileName) > 0 Then
            vorlslash = InStr(OpenFileDialog1.FileName, "\")
            vorl = OpenFileDialog1.FileName.LastIndexOf("\")
            If vorlslash > 0 Then
                TextBox39.Text = Mid(OpenFileDialog1.FileName, 1, vorl)
            End If
        End If
        OpenFileDialog1.FileName = ""

    End Sub

    ''' <summary>
    ''' Same folder extraction as Button20_Click, using a different dialog title and the template
    ''' folder field.
    ''' </summary>
    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        Dim vorlslash As Integer, vorl As Integer

        OpenFileDialog1.Filter = strGlobalText(4, 35)
        OpenFileDialog1.FileName = strGlobalText(4, 36)
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Title = strGlobalText(4, 96)
        OpenFileDialog1.ShowDialog()
        If Len(OpenFileDialog1.FileName) > 0 Then
            vorlslash = InStr(OpenFileDialog1.FileName, "\")
            vorl = OpenFileDialog1.FileName.LastIndexOf("\")
            If vorlslash > 0 Then
                TextBox60.Text = Mid(OpenFileDialog1.FileName, 1, vorl)
            End If
        End If
        OpenFileDialog1.FileName = ""

    End Sub

    ''' <summary>
    ''' Uses the same filter and title texts as ExportDateiWaehlen, but stores the full file path in
    ''' the stock data export field.
    ''' </summary>
    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        'Datei aussuchen
        OpenFileDialog1.Filter = strGlobalText(4, 112)
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Title = strGlobalText(4, 113)
        OpenFileDialog1.ShowDialog()
        If Len(OpenFileDialog1.FileName) > 0 Then
            TextBox61.Text = OpenFileDialog1.FileName
        End If
        OpenFileDialog1.FileName = ""

    End Sub

    Private Sub Button30_Click(sender As Object, e As EventArgs) Handles Button30.Click
        ' The file name is built from the ComboBox12 text: with "01" selected, Notepad opens
        ' BS_UmsetzungsTabelle_A01.txt in strDataPfad.
        Process.Start("notepad.exe", strDataPfad & "BS_UmsetzungsTabelle_A" & ComboBox12.Text & ".txt")
    End Sub

    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button31.Click
        Process.Start("notepad.exe", strDataPfad & "BS_UmsetzungsTabelle_B" & ComboBox12.Text & ".txt")
    End Sub

    ''' <summary>
    ''' The menu's back item shares Button2_Click, so it closes without writing ZAM.ini.
    ''' </summary>
    Private Sub ZurueckToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles ZurückToolStripMenuItem1.Click

        Button2_Click(sender, e)

    End Sub

    ''' <summary>
    ''' The menu's save item runs the same write-and-close routine as Button1.
    ''' </summary>
    Private Sub SpeichernToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SpeichernToolStripMenuItem.Click

        Button1_Click(sender, e)
    End Sub

    Private Sub HilfeToolStripMenuItem1_Click(sender As Object, e As EventArgs) Handles HilfeToolStripMenuItem1.Click

        HilfeAnzeigen(Me, "Konfiguration", 1)

    End Sub

    Private Sub TextBox4_TextChanged(sender As Object, e As EventArgs) Handles TextBox4.TextChanged

    End Sub

    Private Sub TextBox23_TextChanged(sender As Object, e As EventArgs) Handles TextBox23.TextChanged

    End Sub

    Private Sub TabPage1_Click(sender As Object, e As EventArgs) Handles TabPage1.Click

    End Sub

    Private Sub CheckBox6_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox6.CheckedChanged

    End Sub

    Private Sub TextBox35_TextChanged(sender As Object, e As EventArgs) Handles TextBox35.TextChanged

    End Sub

    Private Sub Label29_Click(sender As Object, e As EventArgs) Handles Label29.Click

    End Sub

    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox2.SelectedIndexChanged

    End Sub

    Private Sub Label7_Click(sender As Object, e As EventArgs) Handles Label7.Click

    End Sub

    Private Sub TextBox33_TextChanged(sender As Object, e As EventArgs) Handles TextBox33.TextChanged

    End Sub

    Private Sub TextBox1_TextChanged(sender As Object, e As EventArgs) Handles TextBox1.TextChanged

    End Sub

    Private Sub Label1_Click(sender As Object, e As EventArgs) Handles Label1.Click

    End Sub

    Private Sub TextBox25_TextChanged(sender As Object, e As EventArgs) Handles TextBox25.TextChanged

    End Sub

    Private Sub Label23_Click(sender As Object, e As EventArgs) Handles Label23.Click

    End Sub

    Private Sub TextBox24_TextChanged(sender As Object, e As EventArgs) Handles TextBox24.TextChanged

    End Sub

    Private Sub TextBox22_TextChanged(sender As Object, e As EventArgs) Handles TextBox22.TextChanged

    End Sub

    Private Sub Label22_Click_1(sender As Object, e As EventArgs) Handles Label22.Click

    End Sub

    Private Sub TextBox21_TextChanged_1(sender As Object, e As EventArgs)

    End Sub

    Private Sub TextBox39_TextChanged(sender As Object, e As EventArgs) Handles TextBox39.TextChanged

    End Sub

    Private Sub TextBox60_TextChanged(sender As Object, e As EventArgs) Handles TextBox60.TextChanged

    End Sub

    Private Sub TextBox7_TextChanged_1(sender As Object, e As EventArgs) Handles TextBox7.TextChanged

    End Sub

    Private Sub TextBox32_TextChanged(sender As Object, e As EventArgs) Handles TextBox32.TextChanged

    End Sub

    Private Sub TextBox31_TextChanged(sender As Object, e As EventArgs) Handles TextBox31.TextChanged

    End Sub

    Private Sub TextBox30_TextChanged(sender As Object, e As EventArgs) Handles TextBox30.TextChanged

    End Sub

    Private Sub CheckBox2_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox2.CheckedChanged

    End Sub

    Private Sub CheckBox5_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBox5.CheckedChanged

    End Sub

    Private Sub TextBox26_TextChanged(sender As Object, e As EventArgs) Handles TextBox26.TextChanged

    End Sub

    Private Sub Label24_Click(sender As Object, e As EventArgs) Handles Label24.Click

    End Sub

    Private Sub Label10_Click(sender As Object, e As EventArgs) Handles Label10.Click

    End Sub

    Private Sub TextBox9_TextChanged_1(sender As Object, e As EventArgs) Handles TextBox9.TextChanged

    End Sub

    Private Sub Label9_Click(sender As Object, e As EventArgs) Handles Label9.Click

    End Sub

    Private Sub Label33_Click(sender As Object, e As EventArgs) Handles Label33.Click

    End Sub

    Private Sub Label47_Click(sender As Object, e As EventArgs) Handles Label47.Click

    End Sub

    Private Sub Label53_Click(sender As Object, e As EventArgs) Handles Label53.Click

    End Sub

    Private Sub TextBox12_TextChanged(sender As Object, e As EventArgs) Handles TextBox12.TextChanged

    End Sub

    Private Sub txt_AnzahlKonfigDateien_TextChanged(sender As Object, e As EventArgs) Handles txt_AnzahlKonfigDateien.TextChanged

    End Sub

    ''' <summary>
    ''' nurNummern is True when the entry is invalid and False once all checks pass; an empty box
    ''' also counts as invalid. The range test uses the rounded CInt value. Both CInt calls inside
    ''' the parentheses run, because And does not short-circuit.
    ''' </summary>
    Private Sub txt_AnzahlKonfigDateien_LostFocus(sender As Object, e As EventArgs) Handles txt_AnzahlKonfigDateien.LostFocus
        Dim nurNummern As Boolean = True
        If Not Ischnull(txt_AnzahlKonfigDateien.Text) AndAlso
            IsNumeric(txt_AnzahlKonfigDateien.Text) AndAlso
            (CInt(txt_AnzahlKonfigDateien.Text) >= 3 And CInt(txt_AnzahlKonfigDateien.Text) <= 99) Then
            nurNummern = False
            ' A fractional entry is replaced by its rounded whole number. If the current culture
            ' reads "4,6" as 4.6, CInt gives 5, which differs from 4.6, so the box shows "5". The
            ' range test also used 5, so "2,6" becomes 3 and passes, while "99,6" becomes 100 and
            ' is rejected.
            If CInt(txt_AnzahlKonfigDateien.Text) <> CDbl(txt_AnzahlKonfigDateien.Text) Then
                txt_AnzahlKonfigDateien.Text = CStr(CInt(txt_AnzahlKonfigDateien.Text))
            End If
        End If
        If nurNummern Then
            MsgBox(strGlobalText(4, 124))
            txt_AnzahlKonfigDateien.Text = ""
            txt_AnzahlKonfigDateien.Focus()
        End If
    End Sub
    Private Sub Form4_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Jedes Feld zeigt den Wert, den INILesen aus ZAM.ini gelesen hat (ohne ZAM.ini die
        ' Vorgaben von INILesen).
        TextBox10.Text = strFreischalt(1)
        TextBox11.Text = strFreischalt(2)
        TextBox12.Text = strFreischalt(3)
        TextBox27.Text = strBenutzerTyp
        TextBox33.Text = strHauptServer
        TextBox1.Text = strHauptDatabase
        ComboBox2.Items.Clear()
        ' The item list is refilled on every load, so reopening the form does not duplicate
        ' entries. The stored type is then shown through Text.
        ComboBox2.Items.AddRange(New Object() {"0", "1"})
        ComboBox2.Text = strDBTyp
        TextBox35.Text = str_Aktuell_verwendete_Culture
        TextBox64.Text = G_strArbeitsplatz
        txt_AnzahlKonfigDateien.Text = CStr(G_i_Anzahl_KonfigDateien)
        chkNettoJournalwerte.Checked = G_NETTOZAHLEN_IM_JOURNAL
        TextBox9.Text = CStr(iSicher)
        TextBox26.Text = strDBSicherungsPfad
        CheckBox5.Checked = bSicherungenNICHTLoeschen
        TextBox39.Text = strImportSicherungsVerzeichnis
        TextBox60.Text = strVorlagenVerzeichnis

        TextBox2.Text = strImportPfad
        TextBox3.Text = strImportFilter
        TextBox5.Text = strABExport
        TextBox4.Text = strBestandsFilter
        TextBox6.Text = strBestExport
        TextBox16.Text = strBUFilter
        TextBox14.Text = strBUExport
        TextBox15.Text = strKBFilter
        TextBox13.Text = strKBExport
        TextBox18.Text = strBSFilter
        TextBox17.Text = strBSExport
        TextBox20.Text = strWEFilter
        TextBox19.Text = strWEExport
        TextBox63.Text = strJABFilter
        TextBox62.Text = strINVFilter
        TextBox61.Text = strBDatenExport
        ' INILesen macht aus "TAB" ein Tabulatorzeichen; das Feld zeigt wieder "TAB".
        TextBox29.Text = IIf(strImportTrennzeichen = vbTab, "TAB", strImportTrennzeichen)
        TextBox28.Text = IIf(strExportTrennzeichen = vbTab, "TAB", strExportTrennzeichen)
        ' Flags are stored as "1"; any other stored value leaves the box unchecked. Button1_Click
        ' writes "1" or "0" back.
        CheckBox3.Checked = (strVarExport = "1")
        CheckBoxSAPJAHR.Checked = (strNurSAPDatenausVorjahr = "1")

        TextBox36.Text = G_strIMPORTTIMER
        TextBox37.Text = G_strIETVorsicherung
        TextBox38.Text = G_strIETNachsicherung
        CheckBox7.Checked = (strExitnachImport = "1")
        CheckBox8.Checked = (strImportKontrollDatei = "1")

        ComboBox1.Items.Clear()
        ' The graphics and group info choices are limited to the items 0, 1 and 2, refilled on
        ' each load as with ComboBox2.
        ComboBox1.Items.AddRange(New Object() {"0", "1", "2"})
        ComboBox1.Text = strGrafikTyp
        ComboBox5.Items.Clear()
        ComboBox5.Items.AddRange(New Object() {"0", "1", "2"})
        ComboBox5.Text = strWGInfos
        CheckBox4.Checked = (strBesucherAnzeige = "1")
    End Sub

    'Speichern
    Private Sub Button1_Click(sender As Object, e As EventArgs)
        ' All lines of ZAM.ini are held in this list, changed in memory by INIEintrag, and written
        ' out in one step at the end. This method does not assign the global variables that
        ' Form4_Load displayed; the new values go only to the file.
        Dim zeilen As New List(Of String)
        ' A copy is taken so that the separator added below changes only the combined Datenbank=
        ' value and not the Server= value.
        Dim strServer As String = TextBox33.Text

        ' ZAM.ini wird gelesen, nur die Zeilen der Schlüssel dieses Dialogs werden ersetzt
        ' (fehlende angehängt). Alle anderen Zeilen, z.B. die Lizenzprüfsummen AVLMS…, bleiben.
        If System.IO.File.Exists(strDataPfad & "ZAM.ini") Then
            ' The file is read and written with the same Encoding.Default, so non-ASCII characters
            ' in untouched lines survive the round trip. Without a file, the list starts empty and
            ' every key is appended.
            zeilen.AddRange(System.IO.File.ReadAllLines(strDataPfad & "ZAM.ini", System.Text.Encoding.Default))
        End If
        INIEintrag(zeilen, "Lizenz1", TextBox10.Text)
        INIEintrag(zeilen, "Lizenz2", TextBox11.Text)
        INIEintrag(zeilen, "Lizenz3", TextBox12.Text)
        INIEintrag(zeilen, "BenutzerTyp", TextBox27.Text)
        ' DBTyp= muss vor Datenbank= stehen, INILesen zerlegt den Namen nach dem schon gelesenen
        ' Typ. Server und Name werden mit "\" verbunden, an dem INILesen sie wieder trennt.
        INIEintrag(zeilen, "DBTyp", ComboBox2.Text)
        ' A backslash is added only when the server part is not blank and does not already end in
        ' "\" or "/". "SRV01" and "Kasse" give "SRV01\Kasse", "D:\DB\" and "Kasse.mdb" give
        ' "D:\DB\Kasse.mdb", and an empty server gives just the name.
        If Len(Trim(strServer)) > 0 And Strings.Right(strServer, 1) <> "\" And Strings.Right(strServer, 1) <> "/" Then strServer = strServer & "\"
        INIEintrag(zeilen, "Datenbank", strServer & TextBox1.Text)
        ' With anhaengen set to False, Server= and Database= are updated only when the file
        ' already has those lines; they are never added.
        INIEintrag(zeilen, "Server", TextBox33.Text, False)
        INIEintrag(zeilen, "Database", TextBox1.Text, False)
        INIEintrag(zeilen, "regionaleEinstellung", TextBox35.Text)
        INIEintrag(zeilen, "Arbeitsplatz", TextBox64.Text)
        INIEintrag(zeilen, "AnzahlKonfigDateien", txt_AnzahlKonfigDateien.Text)
        INIEintrag(zeilen, "NettoUmsatzimJournal", IIf(chkNettoJournalwerte.Checked, "1", "0"))
        INIEintrag(zeilen, "Sicherungsintervall", TextBox9.Text)
        INIEintrag(zeilen, "DBSicherungsPfad", TextBox26.Text)
        INIEintrag(zeilen, "SicherungenNICHTLoeschen", IIf(CheckBox5.Checked, "1", "0"))
        INIEintrag(zeilen, "ImportSicherungsVerzeichnis", TextBox39.Text)
        INIEintrag(zeilen, "VorlagenVerzeichnis", TextBox60.Text)

        INIEintrag(zeilen, "ImportPfad", TextBox2.Text)
        INIEintrag(zeilen, "ImportFilter", TextBox3.Text)
        INIEintrag(zeilen, "AuswertungsExport", TextBox5.Text)
        INIEintrag(zeilen, "BestandsFilter", TextBox4.Text)
        INIEintrag(zeilen, "BestandsExport", TextBox6.Text)
        INIEintrag(zeilen, "BuchungsFilter", TextBox16.Text)
        INIEintrag(zeilen, "BuchungsExport", TextBox14.Text)
        INIEintrag(zeilen, "KassenbuchFilter", TextBox15.Text)
        INIEintrag(zeilen, "KassenbuchExport", TextBox13.Text)
        INIEintrag(zeilen, "BestellFilter", TextBox18.Text)
        INIEintrag(zeilen, "BestellExport", TextBox17.Text)
        INIEintrag(zeilen, "WEWAFilter", TextBox20.Text)
        INIEintrag(zeilen, "WEWAExport", TextBox19.Text)
        INIEintrag(zeilen, "JabFilter", TextBox63.Text)
        INIEintrag(zeilen, "InvFilter", TextBox62.Text)
        INIEintrag(zeilen, "BestandsdatenExport", TextBox61.Text)
        ' The separators are written as typed, so a displayed "TAB" is stored as the word "TAB"
        ' and not as a tab character.
        INIEintrag(zeilen, "Importtrennzeichen", TextBox29.Text)
        INIEintrag(zeilen, "Exporttrennzeichen", TextBox28.Text)
        INIEintrag(zeilen, "ExportNamenVariabel", IIf(CheckBox3.Checked, "1", "0"))
        INIEintrag(zeilen, "SAPVorjahresExport", IIf(CheckBoxSAPJAHR.Checked, "1", "0"))

        INIEintrag(zeilen, "IETimer", TextBox36.Text)
        INIEintrag(zeilen, "IETVorsicherung", TextBox37.Text)
        INIEintrag(zeilen, "IETNachsicherung", TextBox38.Text)
        INIEintrag(zeilen, "IETExitnachImport", IIf(CheckBox7.Checked, "1", "0"))
        INIEintrag(zeilen, "IETImportKontrollDatei", IIf(CheckBox8.Checked, "1", "0"))

        INIEintrag(zeilen, "GrafikTyp", ComboBox1.Text)
        INIEintrag(zeilen, "WGInfos", ComboBox5.Text)
        INIEintrag(zeilen, "BesucherAnzeige", IIf(CheckBox4.Checked, "1", "0"))

        ' GetBytes schreibt kein Byte-Order-Mark vor die erste Zeile.
        System.IO.File.WriteAllBytes(strDataPfad & "ZAM.ini", System.Text.Encoding.Default.GetBytes(String.Join(Environment.NewLine, zeilen) & Environment.NewLine))
        ' The form closes only after WriteAllBytes returns; the trailing newline added above ends
        ' the file with a line break.
        Me.Close()
    End Sub

    ''' <summary>
    ''' Setzt in jeder Zeile "Schlüssel=…" (Groß-/Kleinschreibung egal) den neuen Wert. Fehlt der
    ''' Schlüssel, wird "Schlüssel=Wert" angehängt, außer bei anhaengen = False.
    ''' </summary>
    Private Sub INIEintrag(zeilen As List(Of String), schluessel As String, wert As String, Optional anhaengen As Boolean = True)
        ' Every line whose key matches is rewritten, not only the first, so duplicate keys all get
        ' the new value. The key is the trimmed text before the first "=", so any later "="
        ' belongs to the value. A commented line such as ";Lizenz1=…" does not match, because its
        ' key includes the semicolon.
        Dim gefunden As Boolean = False
        For i As Integer = 0 To zeilen.Count - 1
            If InStr(zeilen(i), "=") > 0 AndAlso Trim(Strings.Left(zeilen(i), InStr(zeilen(i), "=") - 1)) = schluessel Then
                ' Everything up to and including the first "=" is kept, so the original spelling
                ' and spacing survive. With the key "Server", the line " server = alt" becomes "
                ' server =" followed by the new value.
                zeilen(i) = Strings.Left(zeilen(i), InStr(zeilen(i), "=")) & wert
                gefunden = True
            End If
        Next
        If Not gefunden And anhaengen Then zeilen.Add(schluessel & "=" & wert)
    End Sub

    'Zurück ohne Speichern
    Private Sub Button2_Click(sender As Object, e As EventArgs)
        ' Nothing was written to ZAM.ini, so all edits made in the form are discarded.
        Me.Close()
    End Sub

    'neue Filiale anlegen
    Private Sub Button3_Click(sender As Object, e As EventArgs)
        ' Raising Rows.Count adds one empty row at the end of the grid and leaves the existing
        ' rows unchanged.
        C1ConfGrid.Rows.Count = C1ConfGrid.Rows.Count + 1
        C1ConfGrid.Focus()
    End Sub

    'Datenbank aussuchen: Ordner nach TextBox33, Dateiname nach TextBox1
    Private Sub Button4_Click(sender As Object, e As EventArgs)
        ' Splits the chosen path at its last "\" or "/". For "D:\DB\Kasse.mdb", vorl is 5, the
        ' folder becomes "D:\DB" and the name starts at position 7, giving "Kasse.mdb". Without a
        ' separator, vorl is -1, the folder becomes "" and the whole name goes to TextBox1.
        ' Button1_Click later joins the two parts with "\".
        Dim datei As String = DateiWaehlen(IIf(MSDE, strGlobalText(4, 71), strGlobalText(4, 70)), strGlobalText(4, 72))
        Dim vorl As Integer = Math.Max(datei.LastIndexOf("\"), datei.LastIndexOf("/"))
        If Len(datei) > 0 Then
            TextBox33.Text = Mid(datei, 1, Math.Max(vorl, 0))
            TextBox1.Text = Mid(datei, vorl + 2)
        End If
    End Sub

    'ImportPfad aussuchen
    Private Sub Button5_Click(sender As Object, e As EventArgs)
        ' The label text of the import path row is used as the dialog title.
        Dim ordner As String = OrdnerWaehlen(Label2.Text)
        If Len(ordner) > 0 Then TextBox2.Text = ordner
    End Sub

    'Exportdateien aussuchen
    Private Sub Button6_Click(sender As Object, e As EventArgs)
        ' Buttons 6 to 11 all share one picker and differ only in the target text box.
        ExportDateiWaehlen(TextBox5)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs)
        ExportDateiWaehlen(TextBox6)
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs)
        ExportDateiWaehlen(TextBox13)
    End Sub

    Private Sub Button9_Click(sender As Object, e As EventArgs)
        ExportDateiWaehlen(TextBox14)
    End Sub

    Private Sub Button10_Click(sender As Object, e As EventArgs)
        ExportDateiWaehlen(TextBox17)
    End Sub

    Private Sub Button11_Click(sender As Object, e As EventArgs)
        ExportDateiWaehlen(TextBox19)
    End Sub

    'Datei der Datenbanksicherung aussuchen
    Private Sub Button12_Click(sender As Object, e As EventArgs)
        ' Uses the same database filter choice as Button4_Click, but keeps the full path as a
        ' single value.
        Dim datei As String = DateiWaehlen(IIf(MSDE, strGlobalText(4, 71), strGlobalText(4, 70)), strGlobalText(4, 72))
        If Len(datei) > 0 Then TextBox26.Text = datei
    End Sub

    ''' <summary>
    ''' The target box is left unchanged when the dialog is cancelled, because DateiWaehlen then
    ''' returns "".
    ''' </summary>
    Private Sub ExportDateiWaehlen(ziel As TextBox)
        Dim datei As String = DateiWaehlen(strGlobalText(4, 112), strGlobalText(4, 113))
        If Len(datei) > 0 Then ziel.Text = datei
    End Sub

    ' Dateiauswahl wie in Button15/Button29; "" wenn abgebrochen wird.
    Private Function DateiWaehlen(filter As String, titel As String) As String
        ' Unlike Button15_Click, this checks the DialogResult, so a cancel returns "" even when
        ' FileName was pre-filled before the call.
        DateiWaehlen = ""
        OpenFileDialog1.Filter = filter
        OpenFileDialog1.CheckFileExists = False
        OpenFileDialog1.Multiselect = False
        OpenFileDialog1.Title = titel
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then DateiWaehlen = OpenFileDialog1.FileName
        OpenFileDialog1.FileName = ""
    End Function

    ' Ordnerauswahl wie in Button20: der Ordner der gewählten Datei, ohne "\" oder "/" am Ende.
    Private Function OrdnerWaehlen(titel As String) As String
        Dim datei As String
        Dim vorl As Integer
        ' FileName must be set before DateiWaehlen runs, because DateiWaehlen shows the dialog
        ' without resetting the name, so this name appears pre-filled.
        OpenFileDialog1.FileName = strGlobalText(4, 36)
        datei = DateiWaehlen(strGlobalText(4, 35), titel)
        vorl = Math.Max(datei.LastIndexOf("\"), datei.LastIndexOf("/"))
        OrdnerWaehlen = ""
        ' vorl must be above 0, so a cancelled dialog (vorl -1) or a path with only a leading
        ' separator gives "". For "C:\Daten\x.txt", the result is "C:\Daten".
        If vorl > 0 Then OrdnerWaehlen = Mid(datei, 1, vorl)
    End Function
End Class
