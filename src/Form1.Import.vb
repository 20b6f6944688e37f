Imports System.IO

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Import"

    ''' <summary>
    ''' Liest alle Dateien einer Art (A bis H) aus strImportPfad mit TextDateiInDatenbank ein. Das
    ''' Muster kommt aus der INI (ImportFilter, BestandsFilter, ...). Jede Datei wird vorher in den
    ''' Import-Sicherungsordner kopiert, weil das Einlesen sie löscht. Fehler- und Restdatei
    ''' liegen neben der Datei (Endungen Text 5/31 und 5/32). Gibt die Anzahl der Dateien zurück
    ''' und setzt G_lImportMB auf ihre Größe in Byte; das Ergebnis jeder Datei wird an
    ''' strImportMeldung angehängt. b wird von allen Aufrufern mit True übergeben.
    ''' </summary>
    Public Function DateienEinlesen(ByVal Was As String, ByVal b As Boolean) As Long
        Dim strFilter As String = ""
        Dim strTabelle As String = ""
        Dim strDateien() As String
        Dim strDatei As String

        G_lImportMB = 0
        Select Case Was
            Case "A" : strFilter = strImportFilter : strTabelle = strGlobalAbverkaufsTabelle
            Case "B" : strFilter = strBestandsFilter : strTabelle = "Bestand"
            Case "C" : strFilter = strKBFilter : strTabelle = "Kassenbuecher"
            Case "D" : strFilter = strBUFilter : strTabelle = "Buchungen"
            Case "E" : strFilter = strBSFilter : strTabelle = "Bestellungen"
            Case "F" : strFilter = strWEFilter : strTabelle = "WEWA"
            Case "G" : strFilter = strJABFilter : strTabelle = "Bestandsdaten"
            Case "H" : strFilter = strINVFilter : strTabelle = "Bestandsdaten"
        End Select
        ' Ohne Muster oder ohne Importordner gibt es nichts einzulesen.
        If Ischnull(strFilter) Or Not Directory.Exists(strImportPfad) Then Return 0

        strDateien = Directory.GetFiles(strImportPfad, Trim(strFilter))
        Array.Sort(strDateien)
        For Each strDatei In strDateien
            G_lImportMB = G_lImportMB + FileLen(strDatei)
            SichereDatei(strDatei, Path.GetFileName(strDatei))
            strImportMeldung = strImportMeldung & Path.GetFileName(strDatei) & ": " & TextDateiInDatenbank(strDatei, strDatei & "." & strGlobalText(5, 31), strDatei & "." & strGlobalText(5, 32), Me, strTabelle, Was) & vbCrLf
        Next
        Return strDateien.Length
    End Function

    ''' <summary>Gibt eine Byte-Anzahl als "x,xx MB" aus (Dezimalzeichen der Kultur).</summary>
    Public Function MBImportFormat(ByVal lBytes As Long) As String
        Return Format(lBytes / 1048576, "0.00") & " MB"
    End Function

    ''' <summary>
    ''' Automatischer Import: sobald G_IMPORTEXPORT_TIMER_START (IETimer=) erreicht ist, werden
    ''' mit Vor- und Nachsicherung (IETVorsicherung=, IETNachsicherung=) die Arten A bis H
    ''' eingelesen, die Kontrolldatei (IETImportKontrollDatei=1) und die Protokolle geschrieben,
    ''' die Status-Mail (StatusEmail=1) gesendet und der nächste Start einen Tag später gesetzt.
    ''' IETExitnachImport=1 beendet das Programm danach.
    ''' </summary>
    Private Sub Timer3_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer3.Tick
        Dim strArt As String
        Dim lAnzahl As Long = 0
        Dim lBytes As Long = 0
        Dim strErgebnis As String
        Dim strProtokoll As String

        If Ischnull(G_IMPORTEXPORT_TIMER_START) Then Exit Sub
        If Now < CDate(G_IMPORTEXPORT_TIMER_START) Then Exit Sub

        ' Während des Laufs (DoEvents im Import) darf kein weiterer Tick starten.
        Timer3.Stop()
        G_bAUTOMATISCHERTIMERDURCHLAUF = True
        strImportMeldung = ""
        strProtokoll = Format(Now, "dd.MM.yyyy HH:mm:ss") & " - " & G_IMPORTEXPORT_TIMER_START & vbCrLf

        If Not Ischnull(G_strIETVorsicherung) Then strProtokoll = strProtokoll & "Vorsicherung " & G_strIETVorsicherung & ": " & DBSicherung(G_strIETVorsicherung) & vbCrLf
        For Each strArt In New String() {"A", "B", "C", "D", "E", "F", "G", "H"}
            lAnzahl = lAnzahl + DateienEinlesen(strArt, True)
            lBytes = lBytes + G_lImportMB
        Next
        strProtokoll = strProtokoll & strImportMeldung
        ' The type with the FiBu export (bFENVIRO) exports after the import; SAP_Export writes its
        ' result into strAutoImportText instead of a message box.
        If bFENVIRO Then
            bImportAutomatik = True
            SAP_Export("A")
            bImportAutomatik = False
            strProtokoll = strProtokoll & strAutoImportText & vbCrLf
        End If
        If Not Ischnull(G_strIETNachsicherung) Then strProtokoll = strProtokoll & "Nachsicherung " & G_strIETNachsicherung & ": " & DBSicherung(G_strIETNachsicherung) & vbCrLf

        strErgebnis = lAnzahl & " " & strGlobalText(1, 198) & " - " & MBImportFormat(lBytes)
        strProtokoll = strProtokoll & strErgebnis & vbCrLf

        If strImportKontrollDatei = "1" Then File.WriteAllText(strImportKontrollDateiName, strProtokoll, System.Text.Encoding.Default)
        If G_bEmailbenachrichtigung = 1 Then strProtokoll = strProtokoll & Sende_Mail_SMTP(strErgebnis, strProtokoll)

        File.AppendAllText(strSicherungsPfad & "\Protokol\TimerImportGesamt.log", strProtokoll & vbCrLf, System.Text.Encoding.Default)
        File.WriteAllText(strSicherungsPfad & "\Protokol\AktuellerTimerImport.log", strProtokoll, System.Text.Encoding.Default)

        G_bAUTOMATISCHERTIMERDURCHLAUF = False
        G_IMPORTEXPORT_TIMER_START = CStr(CDate(G_IMPORTEXPORT_TIMER_START).AddDays(1))
        If strExitnachImport = "1" Then End
        Timer3.Start()
    End Sub

#End Region

End Class
