' Runs the main form's startup sequence in a fixed order: it shows an intro form, resets global
' flags, prepares working directories, reads the INI settings, checks licensing, and then sets
' menus and buttons for the edition and user type. It then fills the selection combo boxes, may
' back up an Access database, and imports pending data files before offering to start processing.
' INILesen must run before any path, edition or license value is used, and FuelleAuswahl must fill
' Auswahl before the combo boxes read from it. Many failure paths close the intro form, show a
' message, open the Form4 configuration dialog, reread the INI and end the process with End.
' Option Compare Text makes the string comparisons in this file case-insensitive.
Option Compare Text

Imports C1.Win.C1FlexGrid
Imports System.Resources
Imports System.Drawing.Printing
Imports Microsoft.Win32
Imports System.Threading
Imports System.IO
Imports System.Management
Imports C1.Win.C1Chart
Imports System.Math
Imports System.Security.Cryptography

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Private Sub Form1_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Resets the array to a single element at index 0, so no year detail sums survive from an
        ' earlier state.
        ReDim BS_JAHRDETAILSSUMMEN(0)

        Dim BESUCHERSTATISTIK As Boolean
        Dim strWasFuerEineProgVers As String
        Dim iErg As Integer
        Dim lZahl As Integer
        ' The intro form stays visible through the long startup below; every fatal branch and the
        ' end of the import step close it explicitly.
        Dim IoForm As New IntroForm

        ' The flag still holds its previous value here; it is forced True a few lines later, so
        ' from then on every guarded DoEvents call pumps messages and lets the intro form repaint.
        If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
        IoForm.Show()
        If G_DOEVENTS_AKTIV = True Then Application.DoEvents()

        ' Reset before INILesen runs; the license branch further down copies this flag into bSTOP
        ' to choose between the protected-license path and the local serial checks.
        G_bLicProt_aktiv = False
        G_PROGRAMM_WIRD_GLEICH_BEENDET = False

        G_DOEVENTS_AKTIV = True

        G_iAUSWERTUNGSPOSHORIZ = 5
        G_iAUSWERTUNGSPOSVERT = 40

        If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
        Me.Cursor = Cursors.WaitCursor

        DGrid1.AllowAddNew = False 'IM PROGRAM ÜBER SQLAbfrage
        DGrid1.AllowDelete = False 'IM PROGRAM ÜBER SQLAbfrage
        DGrid1.AllowUpdate = False 'IM PROGRAM ÜBER SQLAbfrage
        DGrid1.AllowUpdateOnBlur = False

        ' The resource manager and culture are set up before TextBoxLaden and before any
        ' strGlobalText lookup that builds the captions and messages below.
        rm = New ResourceManager("TXT", Me.GetType().Assembly)
        SetzeLokal(str_Aktuell_verwendete_Culture)

        glbSQL = ""

        bAbfrage = True
        gbl_bSelselected = False
        bGLBLSizing = False

        G_BESUCHERSTATISTIK = False
        bDummyWerteFuerLulDesign = False
        bManueller_BS_Klick = False

        TextBoxLaden()

        SizeForms(Me)

        strZAMTitel = "POS.expert "

        ' Aktuelles Verzeichnis in strCurrentPfad speichern
        strCurrentPfad = HoleAktuellesVerzeichnis(1)
        ' Index 1 selects the program directory and index 2 the data directory. Both get a
        ' trailing backslash so plain concatenation builds child paths, e.g. "D:\Daten" becomes
        ' "D:\Daten\" and then "D:\Daten\Import".
        strDataPfad = HoleAktuellesVerzeichnis(2)
        ' den Pfad auf '\' enden lassen
        If Strings.Right(strCurrentPfad, 1) <> "\" Then
            strCurrentPfad = strCurrentPfad & "\"
        End If
        ' den Datenpfad auf '\' enden lassen
        If Strings.Right(strDataPfad, 1) <> "\" Then
            strDataPfad = strDataPfad & "\"
        End If
        ' --------------------
        If Len(Dir(strDataPfad + "Import")) <= 0 Then
            Try
                MkDir(strDataPfad + "Import")
            Catch ex As Exception
                Err.Clear()
            End Try
        End If
        If Len(Dir(strDataPfad + "ImportSicherung")) <= 0 Then
            Try
                MkDir(strDataPfad + "ImportSicherung")
            Catch ex As Exception
                Err.Clear()
            End Try
        End If
        If Len(Dir(strDataPfad + "DBSicherung")) <= 0 Then
            Try
                MkDir(strDataPfad + "DBSicherung")
            Catch ex As Exception
                Err.Clear()
            End Try
        End If

        ' ------------------------------------------------------------------------
        ' Einlesen der INI-Datei
        ' ------------------------------------------------------------------------
        If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
        ' The intro labels show localized progress texts, and DoEvents after each assignment lets
        ' them repaint while the form is still busy.
        IoForm.Label1.Text = strGlobalText(1, 222)
        If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
        IoForm.Label2.Text = strGlobalText(1, 223)
        If G_DOEVENTS_AKTIV = True Then Application.DoEvents()

        ' Day count for the database backup interval; it becomes the TimeSpan in the Access backup
        ' step, and a value of 0 switches that backup off.
        iSicher = 7
        ' End terminates the whole process at once; nothing after it in this method runs.
        If bStartUpdateBeenden = True Then End

        Button21.Visible = False

        INILesen()

        ' This one configuration dialog instance is shown modally by every recoverable failure
        ' branch below.
        Dim Config As New Form4

        Dim result As Integer

        ' Without an INI file the main form is disabled while the modal dialog runs. The INI is
        ' then read again, and if it is still missing the program ends.
        If bINIFehlt = True Then
            If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
            IoForm.Close()
            Me.Cursor = Cursors.Default
            Me.Enabled = False
            result = MsgBox("" + strGlobalText(1, 112) + "", 0)
            Config.ShowDialog()
            Me.Enabled = True

            ' ZUR KONTROLLE - EVTL. GLEICH NEU AUFRUFEN ?
            INILesen()
            If bINIFehlt = True Then
                result = MsgBox("" + strGlobalText(1, 113) + "", 0)
                End
            End If
        End If

        Dim eDir As String

        Dim bVerzeichnis_vorhanden As Boolean = False

        '---------------------------

        If Mid(strImportPfad, 1, 2) = "\\" Then
            Try
                ChDir(strImportPfad)
                bVerzeichnis_vorhanden = True
            Catch ex As Exception
                ' Style 48 shows an exclamation icon. The "P = n" suffix tells the six directory
                ' checkpoints apart in the message text, and after the warning startup carries on.
                result = MsgBox("" + strGlobalText(1, 267) & " '" + strImportPfad & "' " + strGlobalText(1, 268) & " P = 1 / " & ex.Message, 48)
            End Try
        Else
            Try
                eDir = Dir(strImportPfad, 16)
            Catch ex As Exception
                result = MsgBox("" + strGlobalText(1, 265) & " (" & strImportPfad & ") P = 2 / " & ex.Message, 0)
            End Try
            ' A missing local import folder only produces a warning; the program keeps loading.
            If Ischnull(eDir) = True Then result = MsgBox("" + strGlobalText(1, 267) & " '" + strImportPfad & "' " + strGlobalText(1, 268) & " P = 3.", vbExclamation)
        End If

        '-----------------------

        If Mid(strImportSicherungsVerzeichnis, 1, 2) = "\\" Then
            Try
                ChDir(strImportSicherungsVerzeichnis)
                bVerzeichnis_vorhanden = True
            Catch ex As Exception
                result = MsgBox("" + strGlobalText(1, 276) & " '" + strImportSicherungsVerzeichnis & "' " + strGlobalText(1, 277) & " P = 4 / " & ex.Message, 48)
            End Try
        Else
            Try
                eDir = Dir(strImportSicherungsVerzeichnis, 16)
            Catch ex As Exception
                result = MsgBox("" + strGlobalText(1, 266) & " (" & strImportSicherungsVerzeichnis & ") P = 5 / " & ex.Message, 0)
            End Try
            If Ischnull(eDir) = True Then result = MsgBox("" + strGlobalText(1, 276) & " '" + strImportSicherungsVerzeichnis & "' " + strGlobalText(1, 277) & " P = 6.", vbExclamation)
        End If

        ' A successful UNC ChDir left the current directory on the network share, so it is set
        ' back to the program directory.
        If bVerzeichnis_vorhanden = True Then
            Try
                ChDir(HoleAktuellesVerzeichnis(1))
            Catch ex As Exception
            End Try
        End If

        ' Edition "B" writes processed and unprocessed sales to the same table "Abverk", while
        ' every other edition keeps processed rows in "AbverkBS". The local BESUCHERSTATISTIK flag
        ' is used later to hide most menus.
        If UCase(strWASFUEREINEPROGRAMMVERSION_HauptID) = "B" Then
            strAbverkaufsTabelle_unbearbeitet = "Abverk"
            strAbverkaufsTabelle_bearbeitet = "Abverk"
            strGlobalAbverkaufsTabelle = strAbverkaufsTabelle_unbearbeitet
            CheckBox2.Visible = True
            strZAMTitel = "POS.expert Besucherstatistik-"
            BESUCHERSTATISTIK = True
        Else
            strAbverkaufsTabelle_unbearbeitet = "Abverk"
            strAbverkaufsTabelle_bearbeitet = "AbverkBS"
            strGlobalAbverkaufsTabelle = strAbverkaufsTabelle_unbearbeitet
            CheckBox2.Visible = False
            BESUCHERSTATISTIK = False
        End If

        ' An empty timer setting disables Timer3. Otherwise the start moment is today's date plus
        ' the configured "HH:MM" and ":00", e.g. "14:30" gives "<today> 14:30:00". A non-empty
        ' start also suppresses the import prompt at the end of this method.
        If Ischnull(G_strIMPORTTIMER) = True Then
            G_IMPORTEXPORT_TIMER_START = ""
            Timer3.Stop()
            Timer3.Enabled = False
        Else

            G_IMPORTEXPORT_TIMER_START = Date.Today & " " & G_strIMPORTTIMER & ":00"

            Timer3.Enabled = True
            Timer3.Start()
            ' 60000 ms is one minute, so the timer checks the start moment once per minute.
            Timer3.Interval = 60000 ' wird im Timer immer auf Anfang gesetzt
        End If

        ' LuL printing is enabled only when strDruckDesigner is exactly "1"; any other value keeps
        ' it off.
        G_DRUCKEN_MIT_LuL = False
        If strDruckDesigner = "1" Then G_DRUCKEN_MIT_LuL = True

        bLuLaufrufen = True
        bNeuDB = True

        ' Builds the control file name on the server path with the right separator. "\\srv\d\"
        ' gives "\\srv\d\AutoImport.ok", a path already containing "/" such as "a/b" gives
        ' "a/b/AutoImport.ok", and anything else gets a backslash.
        If Strings.Right(strHauptServer, 1) = "/" Or Strings.Right(strHauptServer, 1) = "\" Then
            strImportKontrollDateiName = strHauptServer + "AutoImport" + ".ok"
        ElseIf InStr(strHauptServer, "/", CompareMethod.Text) > 0 Then
            strImportKontrollDateiName = strHauptServer + "/AutoImport" + ".ok"
        Else
            strImportKontrollDateiName = strHauptServer + "\AutoImport" + ".ok"
        End If
        ' Only edition "S" with sub-ID 1 keeps the plain name; any other edition appends "_" plus
        ' both IDs after ".ok", e.g. "B" and 2 give "AutoImport.ok_B2".
        If strWASFUEREINEPROGRAMMVERSION_HauptID = "S" And iWASFUEREINEPROGRAMMVERSION_NebenID = 1 Then
            strWasFuerEineProgVers = ""
        Else
            strWasFuerEineProgVers = "_" & strWASFUEREINEPROGRAMMVERSION_HauptID & iWASFUEREINEPROGRAMMVERSION_NebenID
        End If

        strImportKontrollDateiName = strImportKontrollDateiName & strWasFuerEineProgVers
        ' Deletes a leftover control file from an earlier run; a failure such as a missing file is
        ' ignored.
        Try
            Kill(strImportKontrollDateiName)
        Catch ex As Exception
        End Try

        ' -------- FREISCHALTEN --------
        Dim bSTOP As Boolean
        bSTOP = G_bLicProt_aktiv
        G_bWOBINICHDENN_MELDUNGEN = False

        ' Protected-license path: the customer flags are cleared first and then set only from the
        ' program type reported by the license protection.
        If bSTOP = True Then
            bFENVIRO = False
            bSchwarzwald = False
            bJalvitec = False
            bStadtwerke_Oblenor = False
            bStadtwerke_Oblenor_Freischalt = False
            bGARREZA_Freischalt = False

            ' Demo mode is off only when the main module is licensed ("1") without an activation
            ' error. An activation error shows a message with bErg and ends the program, and any
            ' other state continues in demo mode.
            If G_LicProt_LizenzHauptmodul = "1" And G_LicProt_Freischaltfehler = False Then
                bZAMDemo = False
            Else
                If G_LicProt_Freischaltfehler = True Then
                    If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                    IoForm.Close()
                    Me.Cursor = Cursors.Default
                    bZAMDemo = True
                    result = MsgBox("" + strGlobalText(1, 114) + " (" + CStr(bErg) + "). " + strGlobalText(1, 115) + vbLf + vbCr + strGlobalText(1, 116))
                    End
                Else
                    bZAMDemo = True
                End If
            End If

            ' Each non-standard program type sets its own customer flag. For the STADTWERKE_KN
            ' type the activation flag also depends on module (1, 1), where any nonzero product
            ' counts as True.
            If G_LicProt_ProgrammTyp <> "STANDARD" Then
                If G_LicProt_ProgrammTyp = "GARREZA" Then
                    bFENVIRO = True
                    bGARREZA_Freischalt = True
                End If
                If G_LicProt_ProgrammTyp = "IXRATOR" Then bSchwarzwald = True
                If G_LicProt_ProgrammTyp = "SÜDKURIER" Then bJalvitec = True
                If G_LicProt_ProgrammTyp = "STADTWERKE_KN" Then
                    bStadtwerke_Oblenor = True
                    If -1 * G_LicProt_Modul(1, 1) Then bStadtwerke_Oblenor_Freischalt = True
                End If
            End If

        Else
            ' Freischaltung überprüfen
            If bJalvitec = True Then

                ' Module slots 11 to 14 are cleared and slot 15 is set to "1" before the key
                ' comparison, so a failed check leaves no module enabled.
                bZAMDemo = False
                strFreischalt(11) = False
                strFreischalt(12) = False
                strFreischalt(13) = False
                strFreischalt(14) = False
                strFreischalt(15) = "1" ' wird ja nicht geprüft, daher egal
                ' The stored key in slot 3 must equal "!" followed by the serial in slot 1, e.g.
                ' serial "X" requires "!X". On a mismatch the program shows the configuration
                ' dialog, rereads the INI and ends.
                If "!" + strFreischalt(1) <> strFreischalt(3) Then
                    bZAMDemo = True
                    If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                    IoForm.Close()
                    Me.Cursor = Cursors.Default
                    result = MsgBox("" + strGlobalText(1, 114) + " (SKKN). " + strGlobalText(1, 115))

                    Config.ShowDialog()

                    ' ZUR KONTROLLE - EVTL. GLEICH NEU AUFRUFEN ?
                    INILesen()

                    result = MsgBox("" + strGlobalText(1, 116))
                    End
                End If
                ElseIf bStadtwerke_Oblenor_Freischalt = True Then

                bZAMDemo = False
                strFreischalt(11) = False
                strFreischalt(12) = False
                strFreischalt(13) = False
                strFreischalt(14) = False
                strFreischalt(15) = "1" ' wird ja nicht geprüft, daher egal
                ' This rule expects slot 3 to be "SW" + serial + "KN"; a mismatch ends the program
                ' after the configuration dialog.
                If "SW" + strFreischalt(1) + "KN" <> strFreischalt(3) Then
                    bZAMDemo = True
                    If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                    IoForm.Close()
                    Me.Cursor = Cursors.Default

                    result = MsgBox("" + strGlobalText(1, 114) + " (SWKN). " + strGlobalText(1, 115))

                    Config.ShowDialog()

                    ' ZUR KONTROLLE - EVTL. GLEICH NEU AUFRUFEN ?
                    INILesen()

                    result = MsgBox("" + strGlobalText(1, 116))
                    End
                End If
            Else
                ' Volume license: VL_CHECK_SNR in mode 11 derives a checksum from the serial and
                ' the first four ";"-separated entries of strINIKassenanzahlModulePruefsumme. It
                ' must match strINISNrPruefsumme ignoring case. VB's Or does not short-circuit, so
                ' VL_CHECK_SNR runs even when either INI value is empty, and empty values still
                ' fail the check.
                If bNEUEVOLUMENLIZENZ = True Then

                    If UCase(VL_CHECK_SNR(strFreischalt(1), HoleEintrag(strINIKassenanzahlModulePruefsumme, 1, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 2, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 3, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 4, ";"), 11)) <> UCase(strINISNrPruefsumme) Or Ischnull(strINISNrPruefsumme) = True Or Ischnull(strINIKassenanzahlModulePruefsumme) = True Then

                        bZAMDemo = True
                        strFreischalt(11) = False
                        strFreischalt(12) = False
                        strFreischalt(13) = False
                        strFreischalt(14) = False
                        strFreischalt(15) = "0" ' wird ja nicht geprüft, daher egal

                        If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                        IoForm.Close()
                        Me.Cursor = Cursors.Default
                        result = MsgBox("" + strGlobalText(1, 114) + " (AVLMS). " + strGlobalText(1, 115))

                        Config.ShowDialog()

                        ' ZUR KONTROLLE - EVTL. GLEICH NEU AUFRUFEN ?
                        INILesen()

                        result = MsgBox("" + strGlobalText(1, 116))
                        End
                    End If

                    ' Mode 2 yields the value kept in slot 15; a "-" result marks an error in the
                    ' check below.
                    strFreischalt(15) = VL_CHECK_SNR(strFreischalt(1), HoleEintrag(strINIKassenanzahlModulePruefsumme, 1, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 2, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 3, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 4, ";"), 2)

                    Dim bFEHLER As Boolean = False

                    ' The fifth entry must be numeric and must equal Zusammenzaehlen applied to
                    ' the first four entries concatenated with "7". For "3;1;2;0;X", X is compared
                    ' with Zusammenzaehlen("31207").
                    If Ischnull(HoleEintrag(strINIKassenanzahlModulePruefsumme, 5, ";")) Or IsNumeric(HoleEintrag(strINIKassenanzahlModulePruefsumme, 5, ";")) = False Or strFreischalt(15) = "-" Then bFEHLER = True
                    If bFEHLER = False Then
                        Dim strSkassen As String
                        Dim strSKassenHIDTemp As String
                        Dim strSLizenzModulAnzahl As String
                        Dim strSScannerAnzahl As String
                        Dim strSModule As String
                        strSkassen = HoleEintrag(strINIKassenanzahlModulePruefsumme, 1, ";")
                        strSKassenHIDTemp = HoleEintrag(strINIKassenanzahlModulePruefsumme, 2, ";")
                        strSLizenzModulAnzahl = HoleEintrag(strINIKassenanzahlModulePruefsumme, 3, ";")
                        strSScannerAnzahl = HoleEintrag(strINIKassenanzahlModulePruefsumme, 4, ";")
                        strSModule = "7"
                        If HoleEintrag(strINIKassenanzahlModulePruefsumme, 5, ";") <> Zusammenzaehlen(strSkassen + strSKassenHIDTemp + strSLizenzModulAnzahl + strSScannerAnzahl + strSModule) Then
                            bFEHLER = True
                        End If
                    End If
                    ' Any failure of the count checksum resets all module slots, shows the message
                    ' and ends the program after the configuration dialog.
                    If bFEHLER = True Then
                        bZAMDemo = True
                        strFreischalt(11) = False
                        strFreischalt(12) = False
                        strFreischalt(13) = False
                        strFreischalt(14) = False
                        strFreischalt(15) = "0"
                        If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                        IoForm.Close()
                        Me.Cursor = Cursors.Default
                        result = MsgBox("" + strGlobalText(1, 114) + " (AVLMS). " + strGlobalText(1, 115))

                        Config.ShowDialog()

                        ' ZUR KONTROLLE - EVTL. GLEICH NEU AUFRUFEN ?
                        INILesen()

                        result = MsgBox("" + strGlobalText(1, 116))
                        End
                    End If

                    ' Reached only when both checksums passed, so the full version is enabled.
                    bZAMDemo = False

                    Dim strFreigabeb As String
                    Dim strFreigabet As String
                    Dim strFreigabez As String
                    ' Modes 3 and 4 return character strings; each character of them becomes one
                    ' license slot below.
                    strFreigabeb = VL_CHECK_SNR(strFreischalt(1), HoleEintrag(strINIKassenanzahlModulePruefsumme, 1, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 2, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 3, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 4, ";"), 3)
                    strFreigabet = VL_CHECK_SNR(strFreischalt(1), HoleEintrag(strINIKassenanzahlModulePruefsumme, 1, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 2, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 3, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 4, ";"), 4)

                    strFreigabez = VL_CHECK_SNR(strFreischalt(1), HoleEintrag(strINIKassenanzahlModulePruefsumme, 1, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 2, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 3, ";"), HoleEintrag(strINIKassenanzahlModulePruefsumme, 4, ";"), 5)

                    Dim strScanz As String
                    strScanz = HoleEintrag(strINIKassenanzahlModulePruefsumme, 4, ";")

                    ' Slot 15 becomes the mode-2 number plus one, e.g. "2" is stored as 3; CInt
                    ' throws if the value is not numeric.
                    strFreischalt(15) = CInt(strFreischalt(15)) + 1
                    ' The first four characters map to slots 11 to 14. Mid returns "" for
                    ' positions past the end, so a shorter string leaves those slots empty.
                    strFreischalt(11) = Mid(strFreigabeb, 1, 1)
                    strFreischalt(12) = Mid(strFreigabeb, 2, 1)
                    strFreischalt(13) = Mid(strFreigabeb, 3, 1)
                    strFreischalt(14) = Mid(strFreigabeb, 4, 1)
                    Dim I As Integer
                    ' Characters 1 to 10 fill slots 21 to 30, one per register, so at most ten
                    ' registers can be released.
                    For I = 1 To 10 ' damit ist max 10 Kassen möglich
                        strFreischalt(20 + I) = Mid(strFreigabet, I, 1)
                    Next

                Else
                    ' Either the protected-license flag or one fixed serial literal enables
                    ' bFENVIRO and the full version.
                    If bGARREZA_Freischalt = True Or strFreischalt(1) = "1998-4883-6694" Then
                        bFENVIRO = True
                        bZAMDemo = False
                        strFreischalt(11) = False
                        strFreischalt(12) = False
                        strFreischalt(13) = False
                        strFreischalt(14) = False
                        strFreischalt(15) = "1" ' wird ja nicht geprüft, daher egal
                        If strFreischalt(1) <> "1998-4883-6694" And bGARREZA_Freischalt = False Then
                            bZAMDemo = True
                            If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                            IoForm.Close()
                            Me.Cursor = Cursors.Default
                            result = MsgBox("" + strGlobalText(1, 114) + " (GARREZA). " + strGlobalText(1, 115))

                            Config.ShowDialog()

                            ' ZUR KONTROLLE - EVTL. GLEICH NEU AUFRUFEN ?
                            INILesen()

                            result = MsgBox("" + strGlobalText(1, 116))
                            End
                        End If
                    Else
                        ' The placeholder serial or an empty serial silently runs in demo mode,
                        ' without any message.
                        If strFreischalt(1) = "1234-1234-1234" Or Len(strFreischalt(1)) = 0 Then
                            bZAMDemo = True ' "DEMO HelpDesk"
                        Else
                            ' For an Integer, comparing with Nothing means comparing with 0, so
                            ' any nonzero PruefeSerial result is treated as an error code, shown
                            ' in the message, and ends the program.
                            iErg = PruefeSerial()
                            If iErg <> Nothing Then
                                If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                                IoForm.Close()
                                Me.Cursor = Cursors.Default
                                bZAMDemo = True ' "DEMO HelpDesk"
                                result = MsgBox("" + strGlobalText(1, 114) + " (" + CStr(iErg) + "). " + strGlobalText(1, 115))

                                Config.ShowDialog()
                                ' ZUR KONTROLLE - EVTL. GLEICH NEU AUFRUFEN ?
                                INILesen()

                                result = MsgBox("" + strGlobalText(1, 116))
                                End
                            End If
                            bZAMDemo = False ' "DEMO HelpDesk"
                        End If

                        If strFreischalt(15) = "0" Then

                        End If
                    End If
                End If
            End If

        End If


        '-----------------------------

        Dim strBestellZusatz As String
        ' The default text can be replaced only under bFENVIRO. It falls back to the literal
        ' "Besucher" when text 188 is empty, and it later becomes the optional last ComboBox11
        ' entry.
        strBestellZusatz = strGlobalText(1, 186) ' "bestellt und"
        If bFENVIRO = True Then
            strBestellZusatz = "Besucher"
            If Ischnull(strGlobalText(1, 188)) = False Then strBestellZusatz = strGlobalText(1, 188)
            bSicherungenNICHTLoeschen = True
        End If


        ' Each character position of the user-type string switches a feature: 1 functions, 2
        ' database backup, 3 cash counting, 4 FiBu, 5 WABE, and "0" means off. When the chief is
        ' logged in, the chief's type replaces the user's.
        Dim STROHNEMANDANT As String
        STROHNEMANDANT = strBenutzerTyp
        If bChefhatsichangemeldet = True Then STROHNEMANDANT = strChefBenutzerTyp

        ' Without bFENVIRO three buttons are hidden, and Button1 is widened to end at Button23's
        ' right edge, e.g. Left 10 and Right 400 give a width of 390.
        If bFENVIRO = False Then
            MFiBuExportToolStripMenuItem.Visible = False
            Button15.Visible = False
            Button22.Visible = False
            Button23.Visible = False
            Button1.Width = Button23.Right - Button1.Left
        Else

            If Mid(STROHNEMANDANT, 4, 1) = "0" Then ' FiBu nicht aktiv
                MFiBuExportToolStripMenuItem.Visible = False
            End If
            If bBesucherstatistik = True Then
                Button22.Visible = False
                Button23.Visible = False
                Button1.Width = Button23.Right - Button1.Left
                Button15.Visible = True
                If UCase(HoleEintrag(strDebugEinstellungen, 1, ";")) = "X" Then
                    Button21.Visible = True
                End If
            Else
                Button15.Visible = False
                Button22.Visible = True
                Button23.Visible = True
            End If
        End If

        ' These three identical blocks can show the FiBu menu item again after the earlier hide,
        ' depending only on position 4.
        If bSchwarzwald = True Then
            If Mid(STROHNEMANDANT, 4, 1) = "0" Then ' FiBu nicht aktiv
                MFiBuExportToolStripMenuItem.Visible = False
            Else
                MFiBuExportToolStripMenuItem.Visible = True
            End If
        End If

        If bJalvitec = True Then
            If Mid(STROHNEMANDANT, 4, 1) = "0" Then ' FiBu nicht aktiv
                MFiBuExportToolStripMenuItem.Visible = False
            Else
                MFiBuExportToolStripMenuItem.Visible = True
            End If
        End If

        If bStadtwerke_Oblenor = True Then
            If Mid(STROHNEMANDANT, 4, 1) = "0" Then ' FiBu nicht aktiv
                MFiBuExportToolStripMenuItem.Visible = False
            Else
                MFiBuExportToolStripMenuItem.Visible = True
            End If
        End If

        ' Position 5 hides both stock-movement menus; nothing in this method shows them again.
        If Mid(STROHNEMANDANT, 5, 1) = "0" Then ' WABE nicht aktiv
            WareneingangAusgangToolStripMenuItem.Visible = False
            BestandsdatenToolStripMenuItem.Visible = False
        End If

        If Mid(STROHNEMANDANT, 1, 1) = "0" Then ' Funktionen nicht aktiv
            FunktionenToolStripMenuItem.Visible = False
        End If

        If Mid(STROHNEMANDANT, 3, 1) = "0" Then ' Kassenzählung nicht aktiv
            '------------------------ NEU 19-01-2013 umgangsbeding Kassenzählung aus DMS rücksetzen------
            'Konfiguration bFENVIRO 6 rausgenommen
            MDFUEToolStripMenuItem.Visible = False
        End If

        ' Edition "B" runs after all the menu rules above, so hiding these menus here overrides
        ' any earlier visibility change.
        If BESUCHERSTATISTIK = True Then
            BeständeToolStripMenuItem.Visible = False
            BuchungenToolStripMenuItem.Visible = False
            KassenbuchToolStripMenuItem.Visible = False
            MFiBuExportToolStripMenuItem.Visible = False
            WareneingangAusgangToolStripMenuItem.Visible = False
            BestandsdatenToolStripMenuItem.Visible = False
            BestellungenToolStripMenuItem.Visible = False
            AuswahlAuswertungenToolStripMenuItem.Visible = False
            FunktionenToolStripMenuItem.Visible = False
            MDFUEToolStripMenuItem.Visible = False
        End If

        TextBox_Form1(Me)

        Me.WindowState = FormWindowState.Maximized

        ' The title prefix is chosen only after every license branch has decided bZAMDemo.
        If bZAMDemo = True Then
            strZAMTitel = "DEMO POS.expert "
        Else
            strZAMTitel = "POS.expert "
        End If

        ' A missing Access database gets one chance through the configuration dialog; if the INI
        ' reread still reports it missing, the program ends.
        If bDBFehlt = True And bAccessDB = True Then
            If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
            IoForm.Close()
            Me.Cursor = Cursors.Default
            result = MsgBox("" + strGlobalText(1, 127) + " '" & strHauptdatenbank & "' " & strGlobalText(1, 128) + " " + strGlobalText(1, 129))

            Config.ShowDialog()
            ' ZUR KONTROLLE - EVTL. GLEICH NEU AUFRUFEN ?
            INILesen()
            If bDBFehlt = True Then
                result = MsgBox("" + strGlobalText(1, 117))
                End
            End If
        End If

        Dim strVorsichtshalber_geaenderte_DM As Object
        strVorsichtshalber_geaenderte_DM = FindeZahl("", 0, 0)


        ' The delete button is shown only when strDelAktiv is exactly "1".
        If strDelAktiv = "1" Then
            Button14.Visible = True
        Else
            Button14.Visible = False
        End If

        ContextMenu1.MenuItems.Add(strGlobalText(5, 1), AddressOf ContextMenu1_Click)

        ' The FiBu menu item is reused for the evaluation file export only when no customer flag
        ' is set, an export file name is configured, and FiBu position 4 is not "0".
        If bZAMAbverkaufserstellung = True And bFENVIRO = False And bSchwarzwald = False And bJalvitec = False And bStadtwerke_Oblenor = False Then
            If bZAMAbverkaufserstellung = True And Not Ischnull(strZAMAbverkaufsDatei) = True Then
                If Mid(STROHNEMANDANT, 4, 1) <> "0" Then
                    MFiBuExportToolStripMenuItem.Visible = True
                    MFiBuExportToolStripMenuItem.Text = strGlobalText(5, 65) '"Erzeuge ZAM Auswertungsdatei"
                    MFiBuExportToolStripMenuItem.ToolTipText = strGlobalText(5, 66) '"Erzeuge ZAM Auswertungsdatei"
                End If
            End If
        End If

        ' SPEICHERVERZEICHNIS ERSTELLEN -------------------
        If InStrRev(strDBSicherungsPfad, "\", -1, CompareMethod.Text) - 1 >= 0 Then

            eDir = Mid(strDBSicherungsPfad, 1, InStrRev(strDBSicherungsPfad, "\", -1, CompareMethod.Text) - 1)

            If Len(Dir(eDir, 16)) = 0 Then
                ' Failing to create the backup folder is fatal: the program shows a message and
                ' ends.
                Try
                    System.IO.Directory.CreateDirectory(eDir)
                Catch ex As Exception
                    If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                    IoForm.Close()
                    Me.Cursor = Cursors.Default
                    result = MsgBox("" + strGlobalText(1, 131) + " '" & eDir & "' " & strGlobalText(1, 132) + " " + strGlobalText(1, 133))
                    End
                End Try
            End If
        End If
        ' ------------------------------------------
        strSicherungsPfad = strImportSicherungsVerzeichnis

        If Len(Dir(strSicherungsPfad, 16)) = 0 Then
            Try
                System.IO.Directory.CreateDirectory(strSicherungsPfad)
            Catch ex As Exception
                If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                IoForm.Close()
                Me.Cursor = Cursors.Default
                result = MsgBox("" + strGlobalText(1, 131) + " '" & strSicherungsPfad & "' " & strGlobalText(1, 132) + " " + strGlobalText(1, 133))
                End
            End Try
        End If

        If Len(Dir(strSicherungsPfad & "\Protokol", 16)) = 0 Then
            Try
                System.IO.Directory.CreateDirectory(strSicherungsPfad + "\Protokol")
            Catch ex As Exception
                If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                IoForm.Close()
                Me.Cursor = Cursors.Default
                result = MsgBox("" + strGlobalText(1, 131) + " '" & strSicherungsPfad + "\Protokol' " & strGlobalText(1, 132) + " " + strGlobalText(1, 133))
                End
            End Try
        End If

        If Len(Dir(strSicherungsPfad & "\Temp", 16)) = 0 Then
            Try
                System.IO.Directory.CreateDirectory(strSicherungsPfad + "\Temp")
            Catch ex As Exception
                If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                IoForm.Close()
                Me.Cursor = Cursors.Default
                result = MsgBox("" + strGlobalText(1, 131) + " '" & strSicherungsPfad + "\Temp' " & strGlobalText(1, 132) + " " + strGlobalText(1, 133))
                End
            End Try
        End If

        ' -------------
        bExportArt = True ' True = KOMMA , False = TAB
        ' Sets the field count used by the export routines.
        iFeldAnzahl = 40

        ' When a main database is configured, Button3 is disabled and the database name is added
        ' to the window title.
        If Len(strHauptdatenbank) > 0 Then
            Button3.Enabled = False
            Me.Text = strZAMTitel + strProdVers + " - " + strGlobalText(1, 1) + " - " + strHauptdatenbank
        Else
            Me.Text = strZAMTitel + strProdVers
        End If

        ' CSV Datei nur dann einlesen, wenn man die Parameter nicht von der Datenbank anfordern möchte.
        FuelleAuswahl()


        ' ComboBox6 and ComboBox12 are cleared and filled later in their own block.
        ComboBox1.Items.Clear()
        ComboBox2.Items.Clear()
        ComboBox3.Items.Clear()
        ComboBox4.Items.Clear()
        ComboBox5.Items.Clear()
        ComboBox7.Items.Clear()
        ComboBox8.Items.Clear()
        ComboBox9.Items.Clear()
        ComboBox10.Items.Clear()
        ComboBox11.Items.Clear()

        ' Row 22 is replaced by a text that depends on strWGInfos and bFENVIRO. Any value other
        ' than "0", "1" or "2" adds no item there, so all later items move up one position.
        For lZahl = 1 To 47
            ' ComboBox1 to 4 and 8 to 10 receive the same list, so an index in one of them points
            ' to the same Auswahl row in the others.
            If lZahl = 22 Then
                If strWGInfos = "0" Then
                    ComboBox1.Items.Add(Auswahl(lZahl, 1))
                    ComboBox2.Items.Add(Auswahl(lZahl, 1))
                    ComboBox3.Items.Add(Auswahl(lZahl, 1))
                    ComboBox4.Items.Add(Auswahl(lZahl, 1))
                    ComboBox8.Items.Add(Auswahl(lZahl, 1))
                    ComboBox9.Items.Add(Auswahl(lZahl, 1))
                    ComboBox10.Items.Add(Auswahl(lZahl, 1))
                ElseIf bFENVIRO = True Then

                    If strWGInfos = "1" Then
                        ComboBox1.Items.Add(strGlobalText(1, 218))
                        ComboBox2.Items.Add(strGlobalText(1, 218))
                        ComboBox3.Items.Add(strGlobalText(1, 218))
                        ComboBox4.Items.Add(strGlobalText(1, 218))
                        ComboBox8.Items.Add(strGlobalText(1, 218))
                        ComboBox9.Items.Add(strGlobalText(1, 218))
                        ComboBox10.Items.Add(strGlobalText(1, 218))
                    End If
                    If strWGInfos = "2" Then
                        ComboBox1.Items.Add(strGlobalText(1, 219))
                        ComboBox2.Items.Add(strGlobalText(1, 219))
                        ComboBox3.Items.Add(strGlobalText(1, 219))
                        ComboBox4.Items.Add(strGlobalText(1, 219))
                        ComboBox8.Items.Add(strGlobalText(1, 219))
                        ComboBox9.Items.Add(strGlobalText(1, 219))
                        ComboBox10.Items.Add(strGlobalText(1, 219))
                    End If

                Else

                    If strWGInfos = "1" Then
                        ComboBox1.Items.Add(strGlobalText(1, 220))
                        ComboBox2.Items.Add(strGlobalText(1, 220))
                        ComboBox3.Items.Add(strGlobalText(1, 220))
                        ComboBox4.Items.Add(strGlobalText(1, 220))
                        ComboBox8.Items.Add(strGlobalText(1, 220))
                        ComboBox9.Items.Add(strGlobalText(1, 220))
                        ComboBox10.Items.Add(strGlobalText(1, 220))
                    End If
                    If strWGInfos = "2" Then
                        ComboBox1.Items.Add(strGlobalText(1, 221))
                        ComboBox2.Items.Add(strGlobalText(1, 221))
                        ComboBox3.Items.Add(strGlobalText(1, 221))
                        ComboBox4.Items.Add(strGlobalText(1, 221))
                        ComboBox8.Items.Add(strGlobalText(1, 221))
                        ComboBox9.Items.Add(strGlobalText(1, 221))
                        ComboBox10.Items.Add(strGlobalText(1, 221))
                    End If
                End If
            Else
                ComboBox1.Items.Add(Auswahl(lZahl, 1))
                ComboBox2.Items.Add(Auswahl(lZahl, 1))
                ComboBox3.Items.Add(Auswahl(lZahl, 1))
                ComboBox4.Items.Add(Auswahl(lZahl, 1))
                ComboBox8.Items.Add(Auswahl(lZahl, 1))
                ComboBox9.Items.Add(Auswahl(lZahl, 1))
                ComboBox10.Items.Add(Auswahl(lZahl, 1))
            End If
        Next
        ' Inventur-
        ComboBox7.Items.Add("---")
        ComboBox7.Items.Add(strGlobalText(1, 118))
        If bFENVIRO = False Then
            ComboBox7.Items.Add("" & strGlobalText(1, 119) & " " & strRech2)
        End If
        ComboBox7.Items.Add("" & strGlobalText(1, 119) & " " & strLief2)
        If bFENVIRO = False Then
            ComboBox7.Items.Add("" & strGlobalText(1, 119) & " " & strRech2 & "/" & strLief2)
            ComboBox7.Items.Add("" & strGlobalText(1, 120) & " " & strRech2)
        End If
        ComboBox7.Items.Add("" & strGlobalText(1, 120) & " " & strLief2)

        If bFENVIRO = False Then
            ComboBox7.Items.Add("" & strGlobalText(1, 120) & " " & strRech2 & "/" & strLief2)
        End If
        If bFENVIRO = True Then
            ComboBox7.Items.Add("" & strGlobalText(1, 120) & " " & strGlobalText(1, 269)) 'H.-LVG")
        Else
            ComboBox7.Items.Add("" & strGlobalText(1, 120) & " " & strGlobalText(1, 246)) 'H.-Nr.")
        End If
        ComboBox7.Items.Add("" & strGlobalText(1, 120) & " " & strGlobalText(1, 275))

        'EXPORTZIEL 

        ComboBox5.Items.Add(Auswahl(1, 1))
        ComboBox5.Items.Add(Auswahl(4, 1))
        ComboBox5.Items.Add(Auswahl(5, 1))
        ComboBox5.Items.Add(Auswahl(15, 1))
        ComboBox5.Items.Add(Auswahl(16, 1))
        ComboBox5.Items.Add(Auswahl(21, 1))

        ' The row-22 entry follows the same strWGInfos and bFENVIRO rules as in the loop; a value
        ' other than "0", "1" or "2" adds nothing here either.
        If strWGInfos = "0" Then
            ComboBox5.Items.Add(Auswahl(22, 1))
        ElseIf bFENVIRO = True Then

            If strWGInfos = "1" Then
                ComboBox5.Items.Add(strGlobalText(1, 218))
            End If
            If strWGInfos = "2" Then
                ComboBox5.Items.Add(strGlobalText(1, 219))
            End If
        Else

            If strWGInfos = "1" Then
                ComboBox5.Items.Add(strGlobalText(1, 220))
            End If
            If strWGInfos = "2" Then
                ComboBox5.Items.Add(strGlobalText(1, 221))
            End If
        End If

        ComboBox5.Items.Add(Auswahl(24, 1))
        ComboBox5.Items.Add(Auswahl(25, 1))
        ComboBox5.Items.Add(Auswahl(26, 1))
        ComboBox5.Items.Add(Auswahl(27, 1))
        ComboBox5.Items.Add(Auswahl(29, 1))
        ComboBox5.Items.Add(Auswahl(30, 1))
        ComboBox5.Items.Add(Auswahl(31, 1))
        ComboBox5.Items.Add(Auswahl(32, 1))
        ComboBox5.Items.Add(Auswahl(33, 1))
        ComboBox5.Items.Add(Auswahl(34, 1))
        ComboBox5.Items.Add(Auswahl(35, 1))
        ComboBox5.Items.Add(Auswahl(36, 1))
        ComboBox5.Items.Add(Auswahl(37, 1))
        ComboBox5.Items.Add(Auswahl(38, 1))
        ComboBox5.Items.Add(Auswahl(39, 1))
        ComboBox5.Items.Add(Auswahl(40, 1))
        ComboBox5.Items.Add(Auswahl(41, 1))
        ComboBox5.Items.Add(Auswahl(42, 1))
        ComboBox5.Items.Add(Auswahl(43, 1))
        ComboBox5.Items.Add(Auswahl(44, 1))
        ComboBox5.Items.Add(Auswahl(45, 1))
        ComboBox5.Items.Add(Auswahl(46, 1))
        ComboBox5.Items.Add(Auswahl(47, 1))

        ' Six fixed entries, plus strBestellZusatz as a seventh only when strBesucherAnzeige is
        ' "1".
        ComboBox11.Items.Add(strGlobalText(1, 121))
        ComboBox11.Items.Add(strGlobalText(1, 122))
        ComboBox11.Items.Add(strGlobalText(1, 123))
        ComboBox11.Items.Add(strGlobalText(1, 124))
        ComboBox11.Items.Add(strGlobalText(1, 125))
        ComboBox11.Items.Add(strGlobalText(1, 126))
        If strBesucherAnzeige = "1" Then
            ComboBox11.Items.Add(strBestellZusatz)
        End If

        ' Every list filled above holds at least one item, so index 0 is valid. Setting
        ' SelectedIndex can raise the controls' change events during load.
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

        'Konfigfelder
        ComboBox12.Items.Clear()
        ' Fixed choices 1 to 3, with "1" preselected.
        ComboBox12.Items.Add("1")
        ComboBox12.Items.Add("2")
        ComboBox12.Items.Add("3")
        ComboBox12.SelectedIndex = 0
        ComboBox6.Items.Clear()
        ComboBox6.Items.Add("")
        ' ComboBox6 starts with a blank entry, so configuration n sits at index n. KonfigInOut
        ' loads its stored name into SaveText, and an empty name becomes "Konfig. n". Trim removes
        ' the leading space that Str gives positive numbers, e.g. " 3".
        For lZahl = 1 To G_i_Anzahl_KonfigDateien
            KonfigInOut("intxt", lZahl, False)
            If Len(Trim(SaveText(lZahl))) = 0 Then
                ComboBox6.Items.Add("Konfig. " & Trim(Str(lZahl)))
            Else
                ComboBox6.Items.Add(SaveText(lZahl))
            End If
        Next
        ComboBox6.SelectedIndex = 0

        'Auswahl der Gruppierungen für Konfig.-save in der DB oder nicht_________________
        Call Selektion_Gruppierungen_Konfigsave_AnAus(1) '  //>  0 = Konfigsave inaktiv; 1 = nur ComboBox6 sichtbar; 2 = ComboBox6 und Gruppe sichtbar
        '________________________________________________________________________________

        If bAccessDB = True Then

            Dim strPfadDBOriginal As String
            Dim strPfadDBSicherung As String
            strPfadDBOriginal = strHauptdatenbank

            If Ischnull(strDBSicherungsPfad) = True Then
                strPfadDBSicherung = strHauptdatenbank & "." & strGlobalText(1, 134)
            Else
                strPfadDBSicherung = strDBSicherungsPfad ' s.o.
            End If

            Dim bSichern As Boolean
            Dim SichTimespan As System.TimeSpan = New System.TimeSpan(iSicher, 0, 0, 0)
            Dim SICHDateTime As Date

            bSichern = False
            ' A backup is needed when no backup file exists, or when the original was last written
            ' after the backup's write time plus iSicher days. For example, a backup written on
            ' day 1 with 7 days gives a threshold of day 8, so a database written on day 9
            ' triggers compression.
            If Len(Dir(strPfadDBSicherung)) > 0 Then
                Dim ORIGDateTime As Date = System.IO.File.GetLastWriteTime(strPfadDBOriginal)
                SICHDateTime = System.IO.File.GetLastWriteTime(strPfadDBSicherung)
                SICHDateTime = SICHDateTime.Add(SichTimespan)
                If ORIGDateTime > SICHDateTime Then
                    bSichern = True
                End If
            Else
                bSichern = True
            End If

            ' Even when it is due, the backup runs only with a positive interval and with position
            ' 2 of the user type set to "1".
            If bSichern = True And iSicher > 0 Then
                ' "Komprimiere die Datenbank..."
                If Mid(STROHNEMANDANT, 2, 1) = "1" Then
                    If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                    IoForm.Label1.Text = strGlobalText(1, 224) '"Sicherung der Datenbank"
                    IoForm.Label2.Text = strGlobalText(1, 225) '"Bitte warten ..."
                    If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                    ' The result is stored in the shared bErg, and the intro labels report before
                    ' and after the operation.
                    bErg = DBKomprimieren(Me, False, 1)
                    If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                    IoForm.Label1.Text = strGlobalText(1, 226) '"Sicherung der Datenbank abgeschlossen."
                    IoForm.Label2.Text = strGlobalText(1, 227) '"Arbeitsvorgang abgeschlossen."
                    If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
                End If
            End If
        Else

            Dim strPfadDBOriginal As String
            Dim strPfadDBSicherung As String

            ' For SQL Server the data file path is built from a fixed default folder and the
            ' database name plus ".mdf".
            strPfadDBOriginal = "C:\Programme\Microsoft SQL Server\MSSQL\Data\" & strHauptdatenbank & ".mdf"

            If Ischnull(strDBSicherungsPfad) = True Then
                strPfadDBSicherung = strPfadDBOriginal & "." & strGlobalText(1, 134)
            Else
                strPfadDBSicherung = strDBSicherungsPfad ' s.o.
            End If

        End If

        ' Importieren
        Dim lFileSumm As Long
        Dim lAnzahl As Long
        Dim lMBSumme As Long
        Dim strAnzeige As String

        strAnzeige = ""
        lAnzahl = 0
        lMBSumme = 0

        ' Each call imports one file category (A to H) and returns the number of files, while
        ' G_lImportMB holds the size of that call only. Both are added to the running totals, and
        ' each non-empty category adds one line ending in vbCr.
        lFileSumm = DateienEinlesen("A", True)
        lAnzahl = lAnzahl + lFileSumm
        lMBSumme = lMBSumme + G_lImportMB
        If lFileSumm > 0 Then strAnzeige = strAnzeige & lFileSumm & " " & strGlobalText(1, 191) & " - " & MBImportFormat(G_lImportMB) & vbCr ' "Massnahme-Datei(en)"

        lFileSumm = DateienEinlesen("B", True)
        lAnzahl = lAnzahl + lFileSumm
        lMBSumme = lMBSumme + G_lImportMB
        If lFileSumm > 0 Then strAnzeige = strAnzeige & lFileSumm & " " & strGlobalText(1, 192) & " - " & MBImportFormat(G_lImportMB) & vbCr '"Bestand-Datei(en)

        lFileSumm = DateienEinlesen("C", True)
        lAnzahl = lAnzahl + lFileSumm
        lMBSumme = lMBSumme + G_lImportMB
        If lFileSumm > 0 Then strAnzeige = strAnzeige & lFileSumm & " " & strGlobalText(1, 193) & " - " & MBImportFormat(G_lImportMB) & vbCr '"Bewegung-Datei(en)

        lFileSumm = DateienEinlesen("D", True)
        lAnzahl = lAnzahl + lFileSumm
        lMBSumme = lMBSumme + G_lImportMB
        If lFileSumm > 0 Then strAnzeige = strAnzeige & lFileSumm & " " & strGlobalText(1, 194) & " - " & MBImportFormat(G_lImportMB) & vbCr '"Bonkopf-Datei(en)

        lFileSumm = DateienEinlesen("E", True)
        lAnzahl = lAnzahl + lFileSumm
        lMBSumme = lMBSumme + G_lImportMB
        If lFileSumm > 0 Then strAnzeige = strAnzeige & lFileSumm & " " & strGlobalText(1, 195) & " - " & MBImportFormat(G_lImportMB) & vbCr '"Wareneingänge-Datei(en)"

        lFileSumm = DateienEinlesen("F", True)
        lAnzahl = lAnzahl + lFileSumm
        lMBSumme = lMBSumme + G_lImportMB
        If lFileSumm > 0 Then strAnzeige = strAnzeige & lFileSumm & " " & strGlobalText(1, 196) & " - " & MBImportFormat(G_lImportMB) & vbCr '"Wareneausgänge-Datei(en)"

        lFileSumm = DateienEinlesen("G", True)
        lAnzahl = lAnzahl + lFileSumm
        lMBSumme = lMBSumme + G_lImportMB
        If lFileSumm > 0 Then strAnzeige = strAnzeige & lFileSumm & " " & strGlobalText(1, 251) & " - " & MBImportFormat(G_lImportMB) & vbCr 'Basisdaten

        lFileSumm = DateienEinlesen("H", True)
        lAnzahl = lAnzahl + lFileSumm
        lMBSumme = lMBSumme + G_lImportMB
        If lFileSumm > 0 Then strAnzeige = strAnzeige & lFileSumm & " " & strGlobalText(1, 252) & " - " & MBImportFormat(G_lImportMB) & vbCr '"Bestandsjahresdetailsummen-Datei(en)"

        ' ----------- Ende Importieren

        If G_DOEVENTS_AKTIV = True Then Application.DoEvents()
        ' The intro form is closed here on the normal path, before any prompt appears.
        IoForm.Close()

        Dim iErgebnis As Integer

        ' The prompt appears only when files were imported and no import timer is configured.
        ' Style 36 is Yes/No with a question icon, and Mid drops the trailing vbCr from the
        ' summary.
        If lAnzahl > 0 And Ischnull(G_IMPORTEXPORT_TIMER_START) Then

            If lAnzahl = 1 Then
                ' A single file gets the short message; several files also show the total count
                ' and the combined size from lMBSumme.
                iErgebnis = MsgBox("" + strGlobalText(1, 199) + ":" + vbCr + Mid(strAnzeige, 1, Len(strAnzeige) - 1) + vbCr + vbCr + strGlobalText(1, 264), 36)
            Else
                iErgebnis = MsgBox("" + strGlobalText(1, 197) & " " & lAnzahl & " " & strGlobalText(1, 198) + ":" + vbCr + Mid(strAnzeige, 1, Len(strAnzeige) - 1) + vbCr & strGlobalText(1, 200) + ": " + MBImportFormat(lMBSumme) & vbCr + vbCr + strGlobalText(1, 264), 36)
            End If
        End If
        ' Set only now, after the layout is settled; it was False during the whole load.
        bGLBLSizing = True
        bImportAutomatik = False

        ' 6 is the Yes answer. If no prompt was shown, iErgebnis stays 0 and Button1_Click is not
        ' run.
        If iErgebnis = 6 Then
            Button1_Click(sender, e)
        End If

        Me.Cursor = Cursors.Default
    End Sub

End Class
