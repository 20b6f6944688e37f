' Reads a semicolon-separated sales file line by line and hands each non-empty line to a routine
' that appends it as a new row to a late-bound grid; a parallel routine turns such a line into a
' row of a shared data-set table instead. Both map entries 1 to 19 straight across, fold entry 20
' into column 3, and shift later entries down by one column. The three date functions build
' #-delimited, month-first date and time literals for use in query or filter text.
Imports System.IO

Partial Module DatenTools

    '----------------------------- globale Texte -------------------------------
    '========================================================
    '========================================================
    Public Sub xxx_DatenEinlesen(ByVal tNeueDatei As String, ByVal Grid As Object)
        '============================================
        ' 11.10.2013
        ' Liest eine Datei ein und zerlegt sie in Datensätze
        '============================================

        Dim objQuelleDatei As FileStream
        Dim objStrLeser As StreamReader
        Dim strLesen As String

        Try
            objQuelleDatei = File.OpenRead(tNeueDatei)
        Catch est As Exception
            ' On failure the user gets a message from the global text table around the file name,
            ' and nothing is read.
            MsgBox(strGlobalText(5, 16) & " " & tNeueDatei & " " & strGlobalText(5, 17))
            Exit Sub
        End Try
        objStrLeser = New StreamReader(objQuelleDatei, System.Text.Encoding.Default)
        ' Any exception thrown while a line is being added still leaves the reader closed by the
        ' Finally block and then passes up to the caller.
        Try
            strLesen = objStrLeser.ReadLine
            Do While Not strLesen Is Nothing
                If Len(strLesen) > 0 Then
                    xxx_Abverkaufszeile_in_DGrid(strLesen, Grid)
                End If
                strLesen = objStrLeser.ReadLine
            Loop
        Finally
            objStrLeser.Close()
        End Try
        objStrLeser = Nothing
        objQuelleDatei = Nothing
    End Sub
    '==================================================================
    Public Sub xxx_Abverkaufszeile_in_DGrid(ByVal Zeile As String, ByVal Grid As Object)
        '===============================================
        ' 0.1 10.2011
        ' transferiert eine Abverkaufszeile in ein übergebenes Datengrid
        '===============================================
        Dim i          As Integer
        Dim iLetzte    As Integer
        Dim iGrund     As Integer
        Dim strTrenner As String = ";"
        ' The grid is late-bound, so this only works on an object with a settable Rows.Count; the
        ' new last row's index also becomes its running number in column 0.
        Grid.Rows.Count += 1
        iLetzte = Grid.Rows.Count - 1
        Grid(iLetzte, 0) = iLetzte
        For i = 1 To 19
            Grid(iLetzte, i) = HoleEintrag(Zeile, i, strTrenner)
        Next
        ' CInt throws on a non-numeric first entry, which aborts the row after columns 0 to 19
        ' were already filled.
        iGrund = CInt(HoleEintrag(Zeile, 1, strTrenner))
        ' Example: entries 1, 3 and 20 being "7", "A12" and "B" give column 3 the value
        ' "07-A12_B".
        Grid(iLetzte, 3) = iGrund.ToString("D2") & "-" & HoleEintrag(Zeile, 3, strTrenner) & _
        "_" & HoleEintrag(Zeile, 20, strTrenner)
        ' Entry 20 lives only inside column 3, so from here on column i takes entry i+1; with
        ' iFeldAnzahl 22, columns 20 and 21 get entries 21 and 22.
        For i = 20 To iFeldAnzahl - 1
            Grid(iLetzte, i) = HoleEintrag(Zeile, i + 1, strTrenner)
        Next
    End Sub
    '========================================================
    Public Sub xxx_Abverkaufszeile_in_Datenbank(ByVal Zeile As String)
        '===============================================
        ' 10.2015
        ' transferiert eine Abverkaufszeile in die übergebene Datenbank
        '===============================================
        Dim i          As Integer
        Dim strTrenner As String = ";"
        ' Indexes 0 to 25, so iFeldAnzahl above 26 would run past the array; index 0 is never
        ' filled or copied.
        Dim strNeuerEintrag(25) As String
        Dim objZeile As DataRow

        ' Stores the target table in the shared objTabelleNEU, which other code using that
        ' variable then sees.
        objTabelleNEU = objDSet1.Tables.Item(strGlobalAbverkaufsTabelle)
        For i = 1 To 19
            strNeuerEintrag(i) = HoleEintrag(Zeile, i, strTrenner)
        Next
        ' Unlike the grid version, the key in entry 3 gets no two-digit prefix, e.g. "A12_B".
        strNeuerEintrag(3) = HoleEintrag(Zeile, 3, strTrenner) & "_" & HoleEintrag(Zeile, 20, strTrenner)

        For i = 20 To iFeldAnzahl - 1
            strNeuerEintrag(i) = HoleEintrag(Zeile, i + 1, strTrenner)
        Next
        objZeile = objTabelleNEU.NewRow
        For i = 1 To iFeldAnzahl - 1
                objZeile.Item(i) = strNeuerEintrag(i)
            Next

        Try
            objTabelleNEU.Rows.Add(objZeile)
        Catch ex As Exception
            ' The message names the row by its combined entry 3, so a rejected row can be traced
            ' in the input file.
            MsgBox(strGlobalText(5, 18) & " " & strNeuerEintrag(3) & ": " & _
                        ex.Message & Chr(13) & "..." & Chr(13) & ex.StackTrace)
        End Try
    End Sub
    '========================================================
    Public Function strSQLDatum(ByVal dDatum As Date) As String
        '=============================================
        ' 3.9.2015
        ' Wandelt ein Date in einen String. Der dann in einer Select-Funktion benutzt werden kann
        '==============================================
        strSQLDatum = "#" & dDatum.ToString("MM") & "/" & dDatum.ToString("dd") & "/" & _
                dDatum.ToString("yyyy") & "#"
    End Function
    '========================================================
    Public Function strSQLZeit(ByVal dDatum As Date) As String
        '=============================================
        ' 3.9.2015
        ' Wandelt ein Date in einen String. Der dann in einer Select-Funktion benutzt werden kann
        '==============================================
        strSQLZeit = "#" & dDatum.ToString("HH") & ":" & dDatum.ToString("mm") & ":" & _
                dDatum.ToString("ss") & "#"
    End Function
    '========================================================
    Public Function strSQLDatumZeit(ByVal dDatum As Date, ByVal art As Integer) As String
        '=============================================
        ' 3.9.2015
        ' Wandelt ein Date in einen String. Der dann in einer Select-Funktion benutzt werden kann
        ' abhänging von art mit 00:00:00 oder 23:59:59
        '==============================================
        Dim dTime As TimeSpan

        If art = 1 Then
            strSQLDatumZeit = "#" & dDatum.ToString("MM") & "/" & dDatum.ToString("dd") & "/" & _
                dDatum.ToString("yyyy") & " " & dDatum.ToString("HH") & ":" & dDatum.ToString("mm") & ":" & _
                dDatum.ToString("ss") & "#"
        Else
            ' Any art other than 1 moves the date to the end of its day: 5 March 2015 00:00
            ' becomes "#03/05/2015 23:59:59#". A time already present carries into the next day,
            ' and the milliseconds never reach the string.
            dTime = New TimeSpan(0, 23, 59, 59, 999)
            dDatum = dDatum.Add(dTime)
            strSQLDatumZeit = "#" & dDatum.ToString("MM") & "/" & dDatum.ToString("dd") & "/" & _
                dDatum.ToString("yyyy") & " " & dDatum.ToString("HH") & ":" & dDatum.ToString("mm") & ":" & _
                dDatum.ToString("ss") & "#"
        End If
    End Function
    '========================================================
End Module
