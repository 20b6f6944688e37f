' Opens a table into a module-level DataSet, generates date-stamped export file names with a daily
' sequence number, converts locale-formatted numbers and dates, and checks text-box input. It also
' runs first-start and post-update file handling in the data folder. NeueDBVerbindung2 leaves its
' connection, adapter and DataSet in module fields, so callers read objDSet3 and write back
' through the same adapter afterwards. FindeZahl must be called once with ART = 0 to set the
' shared separator variables before any other call parses numbers. The export name functions keep
' their counters in the user's program settings, so the sequence survives restarts. Option Compare
' Text makes every string comparison below case-insensitive.
Option Compare Text

Imports System.Math
Imports System.IO
Imports C1.Win.C1FlexGrid

Partial Module DatenTools

    'Globale Strukturvariablen
    'SQL - Datendefinitionen
    'OleDb - Datendefinitionen

    'öffnet in Access-DB Recordset
    Public Function NeueDBVerbindung2(ByVal strTab As String, ByVal strSQL As String) As Boolean

        ' Returns True unless opening or filling fails; on failure a message box has already been
        ' shown, so callers only need to check the result.
        Dim strConnString As String
        NeueDBVerbindung2 = True

        'Rounting ersetzt durch SQL-String
        'Holen des Connection-Strings
        If MSDE Then
            strConnString = "Provider=SQLOLEDB.1;Passwort=" & strDBPass & ";Persist Security Info=True;User ID=dbnutzer;Initial Catalog=SQLZAM;Data Source=(local)"

            strConnString = strSQLConnGlb
            strConnString = "Data source= (local); Initial Catalog= " & strHauptDatabase & ";Integrated Security=SSPI"
            Dim strServer As String = "(local)"
            If Len(Trim(strHauptServer)) > 0 Then strServer = strHauptServer
            ' The SQL Server connection uses Windows authentication and a 5-second connect
            ' timeout, and the server falls back to (local) when no main server name is set.
            strConnString = "Server=" & strServer & "; Database= " & strHauptDatabase & "; Integrated Security=true; Connect Timeout = 5"

            SQL_objConn3 = New System.Data.SqlClient.SqlConnection(strConnString)

        Else
            ' The OLE DB connection string is the provider prefix, the Access database path, the
            ' second provider part and the password, in that order.
            strConnString = G_DB_PROVIDER1 & strHauptdatenbank & G_DB_PROVIDER2 & strDBPass
            objConn3 = New System.Data.OleDb.OleDbConnection(strConnString)
        End If
        'create Connection to Datasource
        Try
            If MSDE Then
                SQL_objConn3.Open()
            Else
                objConn3.Open()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            NeueDBVerbindung2 = False
            Exit Function
        End Try

        'initialize dataset before opening it incase it is nothing or is resetting
        If MSDE Then
            SQL_objCmd3 = Nothing
            SQL_objDAdapter3 = Nothing
        Else
            objCmd3 = Nothing
            objDAdapter3 = Nothing
        End If
        ' Clearing the command, adapter and DataSet first means a later failure never leaves
        ' objects from an earlier table in the shared fields.
        objDSet3 = Nothing
        'create Select Command for DataAdapter
        If MSDE Then
            SQL_objCmd3 = New System.Data.SqlClient.SqlCommand(strSQL, SQL_objConn3)
            SQL_objDAdapter3 = New System.Data.SqlClient.SqlDataAdapter(strSQL, SQL_objConn3)
        Else
            objCmd3 = New System.Data.OleDb.OleDbCommand(strSQL, objConn3)
            objDAdapter3 = New System.Data.OleDb.OleDbDataAdapter(strSQL, objConn3)
        End If
        'bind DataAdapter and Dataset together
        objDSet3 = New System.Data.DataSet(strTab)

        'create the Insert, Delete and Update Commands for
        'DataAdapter when executed by the program
        If MSDE Then
            ' The command builder attaches itself to the adapter and generates the insert, update
            ' and delete statements when the adapter's Update runs. It only needs to exist, not be
            ' used, and the SELECT must return a primary key for it to work.
            Dim blah As New System.Data.SqlClient.SqlCommandBuilder(SQL_objDAdapter3)
            ' AddWithKey loads primary-key information with the data, which keyed lookups and the
            ' generated update commands rely on.
            SQL_objDAdapter3.MissingSchemaAction = MissingSchemaAction.AddWithKey
        Else
            Dim doit As New System.Data.OleDb.OleDbCommandBuilder(objDAdapter3)
            objDAdapter3.MissingSchemaAction = MissingSchemaAction.AddWithKey
        End If
        'fill DataSet with table(s) from datasource thru
        'DataAdapter
        Try
            If MSDE Then
                SQL_objDAdapter3.Fill(objDSet3, strTab)
            Else
                objDAdapter3.Fill(objDSet3, strTab)
            End If
        Catch ex As Exception
            ' A failed Fill still falls through to closing the connection below, so the connection
            ' does not stay open.
            MsgBox(ex.Message)
            NeueDBVerbindung2 = False
        End Try

        'close Connection
        If MSDE Then
            ' The connection is closed right after filling. The DataSet stays usable offline, and
            ' a DataAdapter opens and closes a closed connection on its own during Update.
            SQL_objConn3.Close()
        Else
            objConn3.Close()
        End If

    End Function

    'Bereitet Dateinamen für den Export auf
    Public Function ExportDateiName(ByVal strNameIn As String) As String

        ' Only when strVarExport is "1" is the name extended with today's date and a one-digit
        ' sequence number, which restarts each day.
        Dim strNummer As String, strDatum As String, i As Integer, str1 As String, str2 As String,
            strNameOut As String, strExt As String
        Dim strZwspeich As String

        If Len(Trim(strNameIn)) = 0 Then
            ExportDateiName = ""
            Exit Function
        End If

        ' Any other export setting returns the name unchanged and leaves the stored counter alone.
        If strVarExport <> "1" Then
            ExportDateiName = strNameIn
            Exit Function
        End If

        'Dateinamen in Bestandteile trennen (Name|Erw.)
        i = InStrRev(strNameIn, ".")

        ' Only the last dot splits name and extension. For example, "a.b.txt" gives "a.b" and
        ' ".txt", and a name without a dot has an empty extension.
        If i > 0 Then
            str1 = Mid(strNameIn, 1, i - 1)
            strExt = Mid(strNameIn, i)
        Else
            str1 = strNameIn
            strExt = ""
        End If

        'Datum-String ("yyyyMMdd")
        strDatum = Format(Now.Date, "yyyyMMdd")

        ' The registry value under the input file name holds eight date digits followed by the
        ' last used digit. An empty value means this name has never been exported.
        strZwspeich = GetSetting("ZAM", "Dateinamen", strNameIn, "")

        'Ermittlung der Laufnummer
        If Ischnull(strZwspeich) Then
            strNummer = 0                           'Initialisierung der Nummer, wenn der Eintrag nicht vorhanden ist
        Else
            ' A stored value from another day falls to 0 here, so the first export of each day
            ' gets number 1.
            If Mid(strZwspeich, 1, 8) = strDatum Then  'Nummer bei einem Tageswechsel re-initialisieren
                strNummer = Mid(strZwspeich, 9, 1)
            Else
                strNummer = 0
            End If
        End If

        If Ischnull(strZwspeich) Then strNummer = 0
        ' A stored value that is not numeric also restarts the counter at 0.
        If Not IsNumeric(strZwspeich) Then strNummer = 0

        ' The string is added numerically. With a stored digit 3 from today, this gives 4, and the
        ' result is the name, today's date, 4 and the extension.
        strNummer = strNummer + 1                   'Is in der Datei ein Dateiname mit der Nummer 9 vorhanden,
        ' After 9 comes 0, and the next call continues with 1, so each name gets ten different
        ' numbers per day.
        If CInt(strNummer) = 10 Then strNummer = 0 'so wird die Nummer wieder re-initialisiert

        'Eintragung in den Programmeinstellungen - Abschnitt "Dateinamen"
        SaveSetting("ZAM", "Dateinamen", strNameIn, strDatum & strNummer)

        ExportDateiName = str1 & strDatum & strNummer & strExt

    End Function

    'Bereitet Dateinamen für den Export zu SAP auf
    Public Function SAPExportDateiName(ByVal strNameIn As String, ByVal Art As Integer) As String

        ' Works like ExportDateiName but always adds the counter, keeps it in its own settings
        ' section, and Art selects a one-digit (Art = 1) or three-digit counter.
        Dim strNummer As String, strDatum As String, i As Integer, str1 As String, str2 As String,
            strNameOut As String, strExt As String
        Dim strZwspeich As String, intAnzZ As Integer
        If Len(Trim(strNameIn)) = 0 Then
            SAPExportDateiName = ""
            Exit Function
        End If

        'Dateinamen in Bestandteile trennen (Name|Erw.)
        i = InStrRev(strNameIn, ".")

        If i > 0 Then
            str1 = Mid(strNameIn, 1, i - 1)
            strExt = Mid(strNameIn, i)
        Else
            str1 = strNameIn
            strExt = ""
        End If

        'Datum-String ("yyyyMMdd")
        strDatum = Format(Now.Date, "yyyyMMdd")

        ' intAnzZ is how many counter digits are read back after the eight date digits, so it must
        ' match the width written below for the same Art.
        If Art = 1 Then intAnzZ = 1 Else intAnzZ = 3

        strZwspeich = GetSetting("ZAM", "SAP-Dateinamen", strNameIn, "")


        'Ermittlung der Laufnummer
        If Ischnull(strZwspeich) Then
            strNummer = 0                           'Initialisierung der Nummer, wenn der Eintrag nicht vorhanden ist
        Else
            If Mid(strZwspeich, 1, 8) = strDatum Then  'Nummer bei einem Tageswechsel re-initialisieren
                ' With Art other than 1 and a stored value of today's date plus "007", this reads
                ' "007", which the next steps turn into "008".
                strNummer = Mid(strZwspeich, 9, intAnzZ)
            Else
                strNummer = 0
            End If
        End If

        If Ischnull(strZwspeich) Then strNummer = 0
        If Not IsNumeric(strZwspeich) Then strNummer = 0

        strNummer = strNummer + 1                   'Is in der Datei ein Dateiname mit der Nummer 9 vorhanden,
        ' Info: wird später ausgewertet, man kann max 999 Dateien schicken!!!
        If Art = 1 Then
            If CInt(strNummer) = 10 Then strNummer = 0  'so wird die Nummer wieder re-initialisiert
        Else
            ' For three-digit counters, 999 plus 1 wraps to 0 and is written as "000".
            ' Zero-padding keeps the stored value and the file name at a fixed length.
            If CInt(strNummer) = 1000 Then strNummer = 0  'so wird die Nummer wieder re-initialisiert
            strNummer = Format(CInt(strNummer), "000")
        End If


        'Eintragung in den Programmeinstellungen - Abschnitt "SAP-Dateinamen"
        SaveSetting("ZAM", "SAP-Dateinamen", strNameIn, strDatum & strNummer)

        SAPExportDateiName = str1 & strDatum & strNummer & strExt
    End Function


    Public Function SAP_Datum(ByVal strDatum As String) As String

        ' CDate parses the text with the current culture's date rules and throws on text it cannot
        ' read as a date. The result is always eight digits, year first.
        SAP_Datum = Format(CDate(strDatum), "yyyyMMdd")
    End Function

    ''' <summary>
    ''' iTyp 2 gives the culture's short date and iTyp 3 its long time. Any other type returns an
    ''' empty string even for a non-null value.
    ''' </summary>
    Public Function Export_Format(ByVal strExportElement As Object, ByVal iTyp As Integer) As String

        Dim str As String

        ' Values that Ischnull treats as null export as an empty string before CDate is ever
        ' called on them.
        If Ischnull(strExportElement) Then
            Export_Format = ""
            Exit Function
        End If

        If iTyp = 2 Then
            str = Format(CDate(strExportElement), "Short Date")
        ElseIf iTyp = 3 Then
            str = Format(CDate(strExportElement), "Long Time")
        Else
            str = ""
        End If

        Return str

    End Function

    'Umbenennen der Programmdateien bei einem First-Run zur Umgehung von Outlook-Virenschutz
    Public Sub ErsterStart(ByVal strDataPfad As String)

        ' For each file shipped with a trailing underscore in its extension, deletes the live file
        ' and renames the shipped one into place. Failed deletes are swallowed, and the Dir check
        ' that follows decides what happens next.
        Dim i As Integer, strKonfig As String

        If Len(Dir(strDataPfad & "ZAM.in_", vbNormal)) > 0 Then
            Try
                Kill(strDataPfad & "ZAM.ini")
            Catch ex As Exception
            End Try

            ' If the old ZAM.ini could not be removed, the process stops with End after the
            ' message, because the rename would fail on an existing target.
            If Len(Dir(strDataPfad & "ZAM.ini", vbNormal)) > 0 Then
                MsgBox(strGlobalText(1, 109))
                End
            End If

            IO.File.Move(strDataPfad & "ZAM.in_", strDataPfad & "ZAM.ini")
        End If

        If Len(Dir(strDataPfad & "DFUE.in_", vbNormal)) > 0 Then
            Try
                Kill(strDataPfad & "DFUE.ini")
            Catch ex As Exception
            End Try

            If Len(Dir(strDataPfad & "DFUE.ini", vbNormal)) > 0 Then
                MsgBox(strGlobalText(1, 110))
                End
            End If

            IO.File.Move(strDataPfad & "DFUE.in_", strDataPfad & "DFUE.ini")
        End If

        If Len(Dir(strDataPfad & "ZAMDB.md_", vbNormal)) > 0 Then
            Try
                Kill(strDataPfad & "ZAMDB.mdb")
            Catch ex As Exception
            End Try

            If Len(Dir(strDataPfad & "ZAMDB.mdb", vbNormal)) > 0 Then
                MsgBox(strGlobalText(1, 111))
                End
            End If

            IO.File.Move(strDataPfad & "ZAMDB.md_", strDataPfad & "ZAMDB.mdb")
        End If

        ' The numbered configuration files Konfig1 to Konfig10 are handled the same way, except
        ' that a target that cannot be deleted is simply left in place with no message.
        For i = 1 To 10
            ' Str adds a leading space for positive numbers, so Trim is needed to build names like
            ' "Konfig3.".
            strKonfig = "Konfig" & Trim(Str(i)) & "."
            If Len(Dir(strDataPfad & strKonfig & "in_", vbNormal)) > 0 Then
                Try
                    Kill(strDataPfad & strKonfig & "ini")
                Catch ex As Exception
                End Try

                If Len(Dir(strDataPfad & strKonfig & "ini", vbNormal)) = 0 Then
                    System.IO.File.Move(strDataPfad & strKonfig & "in_", strDataPfad & strKonfig & "ini")
                End If
            End If
        Next i

        ' The B, C, D and E configuration series below repeat the same ten-file rename for their
        ' own prefix.
        For i = 1 To 10
            strKonfig = "BKonfig" & Trim(Str(i)) & "."
            If Len(Dir(strDataPfad & strKonfig & "in_", vbNormal)) > 0 Then
                Try
                    Kill(strDataPfad & strKonfig & "ini")
                Catch ex As Exception
                End Try

                If Len(Dir(strDataPfad & strKonfig & "ini", vbNormal)) = 0 Then
                    System.IO.File.Move(strDataPfad & strKonfig & "in_", strDataPfad & strKonfig & "ini")
                End If
            End If
        Next i

        For i = 1 To 10
            strKonfig = "CKonfig" & Trim(Str(i)) & "."
            If Len(Dir(strDataPfad & strKonfig & "in_", vbNormal)) > 0 Then
                Try
                    Kill(strDataPfad & strKonfig & "ini")
                Catch ex As Exception
                End Try

                If Len(Dir(strDataPfad & strKonfig & "ini", vbNormal)) = 0 Then
                    System.IO.File.Move(strDataPfad & strKonfig & "in_", strDataPfad & strKonfig & "ini")
                End If
            End If
        Next i

        For i = 1 To 10
            strKonfig = "DKonfig" & Trim(Str(i)) & "."
            If Len(Dir(strDataPfad & strKonfig & "in_", vbNormal)) > 0 Then
                Try
                    Kill(strDataPfad & strKonfig & "ini")
                Catch ex As Exception
                End Try

                If Len(Dir(strDataPfad & strKonfig & "ini", vbNormal)) = 0 Then
                    System.IO.File.Move(strDataPfad & strKonfig & "in_", strDataPfad & strKonfig & "ini")
                End If
            End If
        Next i

        For i = 1 To 10
            strKonfig = "EKonfig" & Trim(Str(i)) & "."
            If Len(Dir(strDataPfad & strKonfig & "in_", vbNormal)) > 0 Then
                Try
                    Kill(strDataPfad & strKonfig & "ini")
                Catch ex As Exception
                End Try

                If Len(Dir(strDataPfad & strKonfig & "ini", vbNormal)) = 0 Then
                    System.IO.File.Move(strDataPfad & strKonfig & "in_", strDataPfad & strKonfig & "ini")
                End If
            End If
        Next i

    End Sub

    Public Sub Pruefe_Installation(ByVal strDataPfad As String)

        Dim strPfad As String

        strPfad = strDataPfad
        ' Adds a trailing backslash so the file names below can be appended directly.
        If Right(strPfad, 1) <> "\" Then strPfad = strPfad & "\"

        'Marker zur Steuerung des zusätzlichen Programmdurchlaufes
        G_STARTNACHUPDATE = False

        Dim Pruefdatei As System.IO.FileStream

        Try
            ' A missing or unreadable Update.zgo ends the check with the flag still False.
            Pruefdatei = System.IO.File.OpenRead(strPfad & "Update.zgo")
        Catch ex As Exception
            MsgBox("Fehler beim Lesen der Updateprüfdatei. Programm wird beendet! - " & ex.Message)
            Exit Sub
        End Try

        Try

            Dim Sdr As New System.IO.StreamReader(Pruefdatei, System.Text.Encoding.Default)
            Dim Str As String = Sdr.ReadLine
            Sdr.Close()
            Pruefdatei = Nothing

            ' The update pass only runs when the first line is empty or starts with "Update_1".
            ' Any other content, such as the "Run_0" written at the end, skips it.
            If Len(Str) > 0 AndAlso (UCase(Left(Str, 8)) <> UCase("Update_1")) Then Exit Sub

        Catch ex As Exception
            Exit Sub
        End Try

        Try

            'Marker zur Steuerung des zusätzlichen Programmdurchlaufes
            G_STARTNACHUPDATE = True

            'Aktualisierung der Programm - Dateien
            'Die Dateien für die Programmaktualisierung liegen in einem Temp-Verzeichnis: Inst_tmp
            'Alle Dateien in diesem Verzeichnis werden in das Programmverzeichnis kopiert 
            'Dateien, die es schon gibt werden nicht überschrieben 
            Dim i As Long
            Dim Filename As String
            Dim Anzahl As Long
            Dim Dateien() As String

            Anzahl = 0
            ' Collects all names in Inst_tmp into a 1-based array. Index 0 stays unused because
            ' each name is added after ReDim to the new count.
            Filename = Dir(strPfad & "\Inst_tmp\*")

            Do Until Ischnull(Filename)
                Anzahl = Anzahl + 1
                ReDim Preserve Dateien(Anzahl)
                Dateien(Anzahl) = Filename
                Filename = Dir()
            Loop

            For i = 1 To Anzahl
                ' A file is copied only when no file of that name exists in the program folder
                ' yet, so existing files are never overwritten.
                Filename = Dir(strPfad & "\" & Dateien(i), vbNormal)
                If Ischnull(Filename) Then
                    FileCopy(strPfad & "\Inst_tmp\" & Dateien(i), strPfad & "\" & Dateien(i))
                End If
            Next

        Catch ex As Exception
            MsgBox("Fehler bei der Programminitialisierung. Programm wird beendet! - " & ex.Message)
            Exit Sub
        End Try

        Try

            'Setzen des Markers, daß das Update einmal ausgeführt wurde und beim nächsten 
            'Start entsprechend nicht läuft
            Pruefdatei = New IO.FileStream(strPfad & "Update.zgo", IO.FileMode.Create)
            Dim Sdr As New IO.StreamWriter(Pruefdatei, System.Text.Encoding.Default)
            Sdr.WriteLine("Run_0")
            Sdr.Close()
            Pruefdatei = Nothing

        Catch ex As Exception
            MsgBox("Fehler beim Schreiben der Updateprüfdatei. Programm wird beendet! - " & ex.Message)
            Exit Sub
        End Try

    End Sub

    ''' <summary>
    ''' Passes the parameters straight to FindeZahl and turns a result that Ischnull treats as null
    ''' into DBNull.Value, so it can be written to a database column.
    ''' </summary>
    Public Function NULLFindeZahl(ByVal s As String, ByVal f As Integer, ByVal ART As Integer) As Object

        'Bereitet DB-Null Entries auf
        Dim str As Object
        str = FindeZahl(s, f, ART)
        If Ischnull(str) Then
            NULLFindeZahl = System.DBNull.Value
        Else
            NULLFindeZahl = str
        End If

    End Function

    'Zurückkonvertierung zu Datenbankzahlen 
    Public Function FindeZahl(ByVal s As String, ByVal f As Integer, ByVal ART As Integer) As Object
        Dim strTmp As Double, strAus As String, strErg As String
        Dim i As Integer, iVorz As Integer

        ' The default of 0 is what the caller gets back after initialisation and after an invalid
        ' character stops the parse.
        FindeZahl = 0

        ' ART = 0 only sets the separator variables from the current culture. For example, in a
        ' German culture 1234.34 formats as "1.234,34", giving "," as the decimal separator and
        ' "." as the grouping separator.
        If ART = 0 Then
            'initialize global format variables
            G_AUSFORMAT = "#,0.00"

            'get output examples to get right symbols for ','
            strAus = Format(1234.34, G_AUSFORMAT)

            'get system format for ','
            G_P_KOMKZ = Mid(strAus, Len(strAus) - 2, 1)
            'get system format for '.'
            G_P_TSDKZ = Mid(strAus, 2, 1)
            ' If the second character is a digit, the culture uses no grouping separator, and an
            ' empty separator then matches no input character.
            If IsNumeric(G_P_TSDKZ) Then G_P_TSDKZ = ""
            'initialize input format variables
            'because anyone could have "," and "." reversed on windows
            G_I_KOMKZ = G_P_KOMKZ
            G_I_TSDKZ = G_P_TSDKZ
            Exit Function
        End If

        If f < 0 Then f = 0

        If Len(s) = 0 Then
            ' Empty input returns an empty string when ART is -1, so callers can tell "nothing
            ' entered" apart from zero. Otherwise it returns 0.
            If ART = -1 Then FindeZahl = "" Else FindeZahl = 0
            Exit Function
        End If

        bZahlenformat_Error = False
        strErg = ""
        iVorz = 1
        s = Trim(s)
        If Right(s, 1) = "+" Then s = Mid(s, 1, Len(s) - 1)
        ' A trailing sign, as in "12,50-", is moved to the front, and a trailing "+" is dropped.
        If Right(s, 1) = "-" Then s = "-" & Mid(s, 1, Len(s) - 1)

        For i = 1 To Len(s)
            ' Digits are kept, grouping separators are dropped and the input decimal separator is
            ' mapped to the display one. For example, "-1.234,56" becomes "1234,56" with iVorz set
            ' to -1.
            If IsNumeric(Mid(s, i, 1)) Or Mid(s, i, 1) = G_I_TSDKZ Or Mid(s, i, 1) = G_I_KOMKZ Then
                If Mid(s, i, 1) <> G_I_TSDKZ Then
                    If Mid(s, i, 1) = G_I_KOMKZ Then
                        strErg = strErg & G_P_KOMKZ
                    Else
                        strErg = strErg & Mid(s, i, 1)
                    End If
                End If
            Else
                ' A minus sign anywhere makes the result negative, and plus signs and spaces are
                ' ignored. Any other character sets bZahlenformat_Error and returns 0.
                If Mid(s, i, 1) = "-" Then iVorz = -1 Else If Mid(s, i, 1) <> "+" AndAlso Mid(s, i, 1) <> " " Then bZahlenformat_Error = True : Exit Function
            End If
        Next i

        If IsNumeric(strErg) Then
            strTmp = CDbl(strErg)
            ' Formatting and converting back rounds to two decimals in the current culture. For
            ' example, "1234,56" with a minus sign gives -1234.56.
            FindeZahl = CDbl(Format(strTmp, G_AUSFORMAT)) * iVorz
            'format zahl auf 2 Stellen nach dem Komma,
            'division um Fgr Bearbeitung wieder  auf 100 fach übertrag
            'zu korrigieren!!
            If f = 1 Then FindeZahl = CDbl(Format(strTmp / 100, G_AUSFORMAT)) * iVorz
        End If
    End Function

    ''' <summary>
    ''' Returns the text when it fits the type. On a mismatch it shows a warning, clears the box,
    ''' puts the focus back and returns an empty string.
    ''' </summary>
    Public Function Pruefe_Eingabe(ByVal objTextfeld As System.Windows.Forms.TextBox,
                                   ByVal strTyp As String) As String
        'Testet auf Datum, Integer, Zahl
        Pruefe_Eingabe = objTextfeld.Text

        ' Empty input is accepted for every type and returned unchanged.
        If Ischnull(objTextfeld.Text) Then Exit Function

        ' "Datum" is checked with IsDate, and "Zahl" and "iZahl" with IsNumeric. Both follow the
        ' current culture, and any other type name is not checked at all.
        If UCase(strTyp) = UCase("Datum") Then
            If Not IsDate(objTextfeld.Text) Then
                MsgBox(strGlobalText(5, 57), MsgBoxStyle.Exclamation)
                objTextfeld.Text = ""
                objTextfeld.Focus()
                Pruefe_Eingabe = ""
            End If
        ElseIf (UCase(strTyp) = UCase("Zahl")) Or (UCase(strTyp) = UCase("iZahl")) Then

            If Not IsNumeric(objTextfeld.Text) Then
                MsgBox(strGlobalText(5, 58), MsgBoxStyle.Exclamation)
                objTextfeld.Text = ""
                objTextfeld.Focus()
                Pruefe_Eingabe = ""
            Else
                If UCase(strTyp) = UCase("iZahl") Then
                    ' "iZahl" also rejects fractions, so "12,5" fails in a German culture while
                    ' "12" passes.
                    If CDbl(objTextfeld.Text) <> Int(CDbl(objTextfeld.Text)) Then
                        MsgBox(strGlobalText(5, 58), MsgBoxStyle.Exclamation)
                        objTextfeld.Text = ""
                        objTextfeld.Focus()
                        Pruefe_Eingabe = ""
                    End If
                End If
            End If
        End If
    End Function

End Module
