' Provides delimited-string helpers, a loader for the global text table and builders for SQL WHERE
' fragments. HoleEintrag returns the n-th field of a list. HoleSuchString and HoleSuchStringJoker
' call it to turn semicolon-separated input into OR or AND chains, and SqlWert escapes each value.
' TextBoxLaden fills strGlobalText from ZAMText.ini, routing each text through SAP_TEXTAENDERUNG,
' then overlays BZAMText.ini. Option Compare Text makes the module's string comparisons
' case-insensitive.
Option Compare Text

Imports System
Imports System.IO
Imports System.Text
Imports System.Globalization


Module Allgemeines
    Public Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hwnd As IntPtr, ByVal wMsg As Integer, ByVal wParam As IntPtr, ByVal lparam As String) As IntPtr

    ''' <summary>
    ''' Returns field pos (1-based) of s, trimmed. If pos is past the last field, or s is empty, it
    ''' returns "". A pos of 1 or less yields the first field.
    ''' </summary>
    Public Function HoleEintrag(ByVal s As String, ByVal pos As Long, ByVal tz As String) As String

        Dim StartPos As Integer
        Dim EndPos As Long
        Dim Dummy As String
        Dim i As Integer
        Dim sKopie As String
        '

        ' Wenn kein Trennzeichen übergeben, Default Semikolon verwenden ;
        '
        HoleEintrag = ""
        If Len(tz) = 0 Then tz = ";"

        Dummy = ""
        If Len(s) = 0 Then GoTo ENDSUB

        ' Trennzeichen links und rechts anhängen
        sKopie = s : sKopie = tz & sKopie & tz

        ' The copy is wrapped in tz, so StartPos 2 skips the added leading delimiter, assuming tz
        ' is one character. Example: s="a;b;c", pos=2 gives ";a;b;c;". The loop moves StartPos to
        ' 4, EndPos becomes 5, and Mid returns "b".
        StartPos = 2

        For i = 1 To pos - 1
            EndPos = InStr(StartPos, sKopie, tz, CompareMethod.Text)
            If EndPos <= 0 Then GoTo ENDSUB
            StartPos = EndPos + 1
        Next

        EndPos = InStr(StartPos, sKopie, tz, CompareMethod.Text)

        ' An empty field (EndPos = StartPos) leaves Dummy empty. When StartPos runs past the
        ' string, InStr returns 0 and the result is "".
        If EndPos > 0 And EndPos > StartPos And EndPos <= Len(sKopie) Then
            Dummy = Mid(sKopie, StartPos, EndPos - StartPos)
        End If

        HoleEintrag = Trim(Dummy)

ENDSUB:

    End Function

    ''' <summary>
    ''' Counts occurrences of tz in s. After each match the search resumes one character later, so
    ''' "a;b;c" gives 2 and an empty s gives 0.
    ''' </summary>
    Public Function AnzahlTrennzeichen(ByVal s As String, ByVal tz As String) As Long
        Dim i As Long
        Dim Dummy As String
        Dim StartPos As Integer
        Dim EndPos As Long

        '
        ' Wenn kein Trennzeichen übergeben, Default Semikolon verwenden ;
        '
        AnzahlTrennzeichen = 0
        i = 0
        AnzahlTrennzeichen = i
        If Len(tz) = 0 Then tz = ";"

        If Len(s) = 0 Then GoTo ENDSUB

        Dummy = s
        StartPos = 1
        EndPos = 1
        ' EndPos starts at 1 only so the loop runs at least once. The loop ends when InStr returns
        ' 0.
        Do Until EndPos <= 0
            EndPos = InStr(StartPos, Dummy, tz, CompareMethod.Text)
            If EndPos > 0 Then
                StartPos = EndPos + 1
                i = i + 1
            End If
        Loop

        AnzahlTrennzeichen = i

ENDSUB:

    End Function

    ''' <summary>
    ''' Returns s with field pos replaced by neuTxt, using the same walk as HoleEintrag. If s is
    ''' empty or pos is beyond the last field, s comes back unchanged. Other fields are kept
    ''' untrimmed.
    ''' </summary>
    Public Function ErsetzeEintrag(ByVal s As String, ByVal pos As Long, ByVal tz As String, ByVal neuTxt As String) As String

        Dim StartPos As Integer
        Dim EndPos As Long
        Dim Dummy As String
        Dim i As Integer
        Dim sKopie As String

        '
        ' Wenn kein Trennzeichen übergeben, Default Semikolon verwenden ;
        '
        ErsetzeEintrag = s
        If Len(tz) = 0 Then tz = ";"
        Dummy = ""
        If Len(s) = 0 Then GoTo ENDSUB

        ' Trennzeichen links und rechts anhängen
        sKopie = s : sKopie = tz & sKopie & tz

        StartPos = 2

        For i = 1 To pos - 1
            EndPos = InStr(StartPos, sKopie, tz, CompareMethod.Text)
            If EndPos <= 0 Then GoTo ENDSUB

            StartPos = EndPos + 1
        Next

        EndPos = InStr(StartPos, sKopie, tz, CompareMethod.Text)

        If EndPos > 0 And EndPos >= StartPos And EndPos <= Len(sKopie) Then
            ' The result joins the text before the field's start, including the preceding
            ' delimiter, then neuTxt, then everything from the closing delimiter on. Example:
            ' ";a;b;c;", pos 2, "X" gives "a;" & "X" & ";c;".
            Dummy = Mid(sKopie, 2, StartPos - 2) & neuTxt & Mid(sKopie, EndPos)
        Else
            GoTo ENDSUB
        End If

        ' Drops the added trailing delimiter, so "a;X;c;" becomes "a;X;c".
        ErsetzeEintrag = Trim(Mid(Dummy, 1, Len(Dummy) - 1))

ENDSUB:

    End Function

    ''' <summary>
    ''' Reads lines of the form "FF?NN=Text". The first two characters are the form index,
    ''' characters 4 up to the "=" are the entry index, and the rest is the text. Example:
    ''' "01_15=Abc" stores "Abc" in strGlobalText(1, 15). Both key parts must convert to integers,
    ''' and lines without "=" are skipped.
    ''' </summary>
    Public Sub TextBoxLaden()
        Dim objFileStream As FileStream
        Dim objReader As StreamReader
        Dim strZeile As String
        Dim iIndex As Integer
        Dim iForm As Integer


        Try
            'Öffnen des FileSystemStreams
            objFileStream = File.OpenRead(strDataPfad & "ZAMText.ini")
        Catch ex As Exception
            ' A missing or unreadable ZAMText.ini ends the whole application after the message.
            MsgBox("Fehler beim Einlesen der ZAMText.ini: " & ex.Message & " (" & Err.Number & ")")
            End
            Exit Sub
        End Try

        'Öffnen des FileStreamReaders
        objReader = New StreamReader(objFileStream, System.Text.Encoding.Default)

        'Auslesen der 1. Zeile
        strZeile = objReader.ReadLine()

        While strZeile IsNot Nothing
            strZeile = Trim(strZeile)
            If Len(strZeile) > 0 Then
                If InStr(1, strZeile, "=", CompareMethod.Text) > 0 Then
                    iIndex = Trim(Mid(strZeile, 4, InStr(1, strZeile, "=", CompareMethod.Text) - 1 - 3))
                    iForm = Trim(Mid(strZeile, 1, 2))
                    strGlobalText(iForm, iIndex) = SAP_TEXTAENDERUNG(Trim(Mid(strZeile, InStr(1, strZeile, "=", CompareMethod.Text) + 1)), iForm, iIndex)
                End If
            End If
            'Auslesen der nächsten Zeile
            strZeile = objReader.ReadLine()
        End While

        objReader.Close()

        objReader = Nothing
        objFileStream = Nothing

        ' BZAMText.ini is optional. If it cannot be opened, the sub returns quietly with the first
        ' file's texts in place.
        Try
            'Öffnen des FileSystemStreams
            objFileStream = File.OpenRead(strDataPfad & "BZAMText.ini")
        Catch ex As Exception
            Exit Sub
        End Try

        'Öffnen des FileStreamReaders
        objReader = New StreamReader(objFileStream, System.Text.Encoding.Default)

        'Auslesen der 1. Zeile
        strZeile = objReader.ReadLine()

        While strZeile IsNot Nothing
            strZeile = Trim(strZeile)
            If Len(strZeile) > 0 Then
                If InStr(1, strZeile, "=", CompareMethod.Text) > 0 Then
                    iIndex = Trim(Mid(strZeile, 4, InStr(1, strZeile, "=", CompareMethod.Text) - 1 - 3))
                    iForm = Trim(Mid(strZeile, 1, 2))
                    ' Entries from this second file overwrite same-keyed entries from ZAMText.ini
                    ' and are stored without SAP_TEXTAENDERUNG.
                    strGlobalText(iForm, iIndex) = Trim(Mid(strZeile, InStr(1, strZeile, "=", CompareMethod.Text) + 1))
                End If
            End If
            'Auslesen der nächsten Zeile
            strZeile = objReader.ReadLine()
        End While

        objReader.Close()
        objReader = Nothing
        objFileStream = Nothing
    End Sub

    Public Sub TastenSenden()
        Dim hwndMsg As Long   ',HWND from WndTitle  = Window-Handle,  
        Dim wMsg As Long      ',Message = 258 (Character) 
        Dim wParam As Long    ',virtual-key code = 97 keybrd.a-key 
        Dim lParam As String  ',KeyData = lParam-description   
        Dim TastenCode As Long '
        hwndMsg = &HFFFF&
        wMsg = &H61&
        wParam = 0
        TastenCode = 0
        lParam = TastenCode
        ' All arguments are constants. The string lParam becomes "0" by implicit conversion, and
        ' the value SendMessage returns is shown in a message box.
        MsgBox(SendMessage(New IntPtr(hwndMsg), wMsg, New IntPtr(wParam), lParam))
    End Sub

    ''' <summary>
    ''' Prepares one value for a SQL literal delimited by strZZeichen. A quote character is doubled,
    ''' so O'Neil becomes O''Neil. With no delimiter, invariant-culture numbers such as "12.5" pass
    ''' as-is, and other text gets its own single quotes. Any other delimiter character is removed
    ''' from the value.
    ''' </summary>
    Private Function SqlWert(ByVal wert As String, ByVal strZZeichen As String) As String
        Dim zahl As Double
        Select Case strZZeichen
            Case "'", """"
                Return Replace(wert, strZZeichen, strZZeichen & strZZeichen)
            Case ""
                If Double.TryParse(wert, NumberStyles.Float, CultureInfo.InvariantCulture, zahl) Then Return wert
                Return "'" & Replace(wert, "'", "''") & "'"
            Case Else
                Return Replace(wert, strZZeichen, "")
        End Select
    End Function

    ''' <summary>
    ''' Builds "(F = v1 OR F = v2 ...)" from semicolon-separated input. Example: "A;B" with "NR" and
    ''' "'" gives "(NR = 'A' OR NR = 'B')".
    ''' </summary>
    Public Function HoleSuchString(ByVal strEingabe As String, strFeld As String, strZZeichen As String) As String
        Dim l As Long
        Dim Eintrag As String
        Const TRNZ = ";"


        HoleSuchString = ""
        ' Input without a semicolon yields "".
        If InStr(strEingabe, TRNZ) > 0 Then
            If Ischnull(HoleEintrag(strEingabe, 1, TRNZ)) Then
                HoleSuchString = ""
            Else
                Eintrag = "(" & strFeld & " = " & strZZeichen & SqlWert(HoleEintrag(strEingabe, 1, TRNZ), strZZeichen) & strZZeichen
                l = 2

                Do Until Ischnull(HoleEintrag(strEingabe, l, TRNZ))
                    Eintrag = Eintrag & " OR " & strFeld & " = " & strZZeichen & SqlWert(HoleEintrag(strEingabe, l, TRNZ), strZZeichen) & strZZeichen
                    l = l + 1
                Loop
                ' l still being 2 means only the first entry was usable, so "A;" also returns "".
                ' Entries after the first one that Ischnull accepts, including past the last field
                ' where HoleEintrag returns "", are ignored.
                If l = 2 Then
                    HoleSuchString = ""
                Else
                    HoleSuchString = Eintrag & ")"
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Works like HoleSuchString but emits LIKE tests. Each entry goes through ErsetzeZeichen with
    ''' "*" and "%" before SqlWert quotes it. strOp is appended right after the field name, so it
    ''' must bring its own leading space: " NOT" gives "NR NOT like 'A%'".
    ''' </summary>
    Public Function HoleSuchStringJoker(ByVal strEingabe As String, strFeld As String, strOp As String) As String
        Dim l As Long
        Dim Eintrag As String
        Dim strZZeichen As String
        Dim strjoker As String
        Dim strOR As String


        strZZeichen = "'"
        Const TRNZ = ";"

        ' With NOT, the tests are joined by AND, so the row must match none of the patterns.
        ' Otherwise OR is used.
        If Trim(UCase(strOp)) = "NOT" Then strOR = " AND " Else strOR = " OR "
        HoleSuchStringJoker = ""
        If InStr(strEingabe, TRNZ) > 0 Then
            If Ischnull(HoleEintrag(strEingabe, 1, TRNZ)) Then
                HoleSuchStringJoker = ""
            Else
                strjoker = SqlWert(ErsetzeZeichen(HoleEintrag(strEingabe, 1, TRNZ), "*", "%"), strZZeichen)
                Eintrag = "(" & strFeld & strOp & " like " & strZZeichen & strjoker & strZZeichen
                l = 2

                Do Until Ischnull(HoleEintrag(strEingabe, l, TRNZ))
                    strjoker = SqlWert(ErsetzeZeichen(HoleEintrag(strEingabe, l, TRNZ), "*", "%"), strZZeichen)
                    Eintrag = Eintrag & strOR & strFeld & strOp & " like " & strZZeichen & strjoker & strZZeichen
                    l = l + 1
                Loop
                If l = 2 Then
                    HoleSuchStringJoker = ""
                Else
                    HoleSuchStringJoker = Eintrag & ")"
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' When bFENVIRO is set, replaces only the first occurrence of the first matching term,
    ''' case-insensitively. Example: "Alle Filialen" becomes "Alle Lagerorte".
    ''' </summary>
    Public Function SAP_TEXTAENDERUNG(strTXTin As String, iForm As Integer, iPosition As Integer) As String
        Dim i As Integer, n As Integer
        Dim sATemp(10, 2) As String

        ' Without bFENVIRO, texts pass through unchanged.
        If bFENVIRO = False Then
            SAP_TEXTAENDERUNG = strTXTin
            Exit Function
        End If

        ' Order matters. "Filialen" must come before "Filiale", or it would turn into
        ' "Lagerorten". Returning after the first hit stops a new "Lagerort" from being mapped
        ' again to "Produkt".
        sATemp(1, 1) = "Filialen" : sATemp(1, 2) = "Lagerorte"
        sATemp(2, 1) = "Filiale" : sATemp(2, 2) = "Lagerort"
        sATemp(3, 1) = "Lagerort" : sATemp(3, 2) = "Produkt"
        i = 1

        Do
            n = InStr(strTXTin, sATemp(i, 1), CompareMethod.Text)
            If n > 0 Then
                SAP_TEXTAENDERUNG = Mid(strTXTin, 1, n - 1) & sATemp(i, 2) & Mid(strTXTin, n + Len(sATemp(i, 1)))
                Exit Function
            End If
            i = i + 1
        Loop Until i > 3

        SAP_TEXTAENDERUNG = strTXTin

    End Function
End Module
