' Shared helpers that print and export C1 TrueDBGrid contents, back up and compact the main
' database, coerce blank or non-numeric values, and open a secondary connection that fills a
' DataSet. Every database routine branches on the global MSDE flag. When it is set,
' strHauptdatenbank is a database name whose .mdf and .ldf files live under strSQLServerDataPath
' and are copied. Otherwise strHauptdatenbank is a Jet file path that is moved aside and compacted
' back through JRO. User messages come from strGlobalText(section, index). Option Compare Text
' makes the "=" string comparison in NullwertSpezial case-insensitive, and Option Strict Off
' allows the implicit String/Double conversions used below.
Option Compare Text
Option Strict Off
Option Explicit On

Imports combit.ListLabel16
Imports System.Data
Imports System.Data.Sql
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports C1.Win.C1Chart
Imports System.Math
Imports System.IO
Imports System.Text

Partial Module DatenTools

    ''' <summary>
    ''' Fixed folder holding the SQL Server data files; the MSDE branches build
    ''' "&lt;folder&gt;&lt;name&gt;.mdf" and ".ldf" paths by appending strHauptdatenbank directly,
    ''' so the trailing backslash is required.
    ''' </summary>
    Public Const strSQLServerDataPath As String = "C:\Programme\Microsoft SQL Server\MSSQL\Data\"

    Public Sub Datenbank_anlegen(ByVal strDBName As String)

        ' After this, routines that build paths from strHauptdatenbank see an empty name.
        MsgBox(strGlobalText(5, 19))
        strHauptdatenbank = ""
    End Sub

    ''' <summary>
    ''' Sets the header from iForm, switches to landscape when more than five columns are printed,
    ''' adds a footer, and opens the print preview; an iForm value with no branch below leaves
    ''' PageHeader as it was.
    ''' </summary>
    Public Sub Drucken(ByVal objGrid_PI As C1.Win.C1TrueDBGrid.PrintInfo, ByVal lCols As Long, ByVal iForm As Integer)
        Dim vorderLabel As String

        Dim bTest As Boolean
        bTest = False

        If bTest Then MsgBox("RiRaRippchen")

        Try
            With objGrid_PI
                ' LF then CR puts strAuswahlText(5) on its own line under the title and timestamp.
                vorderLabel = vbLf + vbCr + strAuswahlText(5)

                If iForm = 1 Then
                    .PageHeader = strGlobalText(5, 20) & " " & Date.Now() & vorderLabel
                ElseIf iForm = 3 Then
                    .PageHeader = strGlobalText(5, 21) & " " & Date.Now() & vorderLabel
                ElseIf iForm = 5 Then
                    .PageHeader = strGlobalText(5, 33) & " " & Date.Now() & vorderLabel
                ElseIf iForm = 7 Then
                    .PageHeader = strGlobalText(5, 34) & " " & Date.Now() & vorderLabel
                ElseIf iForm = 9 Then
                    .PageHeader = strGlobalText(5, 41) & " " & Date.Now() & vorderLabel
                ElseIf iForm = 10 Then
                    .PageHeader = strGlobalText(5, 42) & " " & Date.Now() & vorderLabel
                ElseIf iForm = 11 Then
                    .PageHeader = strGlobalText(5, 62) & " " & Date.Now() & vorderLabel
                ElseIf iForm = 12 Then
                    .PageHeader = strGlobalText(5, 63) & " " & Date.Now() & vorderLabel
                End If

                If bTest Then MsgBox("NiNaNeueröffnung")

                .RepeatColumnHeaders = True
                .UseGridColors = True
                .WrapText = C1.Win.C1TrueDBGrid.PrintInfo.WrapTextEnum.Fit
            End With

            If bTest Then MsgBox("MoMuMikrowelle")

            ' Own Try so that a failure to set the orientation still lets the footer and preview
            ' go ahead.
            Try
                objGrid_PI.PageSettings.Landscape = False
                If lCols > 5 Then objGrid_PI.PageSettings.Landscape = True
            Catch oerror As Exception
                If bTest Then MsgBox("BiBaBackofen")
            End Try

            ' The \p and \P sequences are passed through unchanged for the grid's print engine to
            ' expand.
            objGrid_PI.PageFooter = strGlobalText(5, 22) + " \p/\P"

            If bTest Then MsgBox("PiPaPasta")
            objGrid_PI.PrintPreview()

        Catch oerror As Exception
            ' Any failure in header, footer or preview ends up here and shows the exception text
            ' after the localized prefix.
            MsgBox(strGlobalText(5, 23) + " (" & oerror.Message & ")")
        End Try
    End Sub

    ''' <summary>
    ''' Writes a caption line and then one line per grid row to ExportDateiName(strFile), joining
    ''' cells with strGridExportTrennzeichen. It selects every row and column, walks the selection,
    ''' then clears it, so any selection the user had is gone afterwards.
    ''' </summary>
    Public Sub GridExport(ByVal objGrid As C1.Win.C1TrueDBGrid.C1TrueDBGrid, ByVal strFile As String)
        Dim lRow As Long
        Dim lIndex As Integer
        Dim strTXT As String
        Dim colX As C1.Win.C1TrueDBGrid.C1DataColumn

        Dim objGridExport As System.IO.StreamWriter
        Dim objfs As System.IO.FileStream

        ' SuspendLayout is paired with ResumeLayout on both the failed-open exit and the normal
        ' end.
        objGrid.SuspendLayout()

        Try
            ' FileMode.Create overwrites an existing export file; Encoding.Default writes in the
            ' system ANSI code page.
            objfs = New FileStream(ExportDateiName(strFile), FileMode.Create)
            objGridExport = New System.IO.StreamWriter(objfs, System.Text.Encoding.Default)

        Catch oerror As Exception
            MsgBox(oerror.Message)
            objGrid.ResumeLayout()
            Exit Sub
        End Try

        For lIndex = 0 To objGrid.Splits(0).Rows.Count - 1
            objGrid.SelectedRows.Add(lIndex)
        Next

        For lIndex = 0 To objGrid.Columns.Count - 1
            objGrid.SelectedCols.Add(objGrid.Columns.Item(lIndex))
        Next

        strTXT = ""
        For Each colX In objGrid.SelectedCols
            strTXT = strTXT + colX.Caption + strGridExportTrennzeichen
        Next

        ' Drops the last character, which is the trailing separator only when the separator is one
        ' character long: captions "A","B" with ";" give "A;B;" and then "A;B".
        strTXT = Left(strTXT, Len(strTXT) - 1)

        objGridExport.WriteLine(strTXT)

        ' SelectedRows holds row indices, which CellText expects as Integer, hence the CInt.
        For Each lRow In objGrid.SelectedRows
            strTXT = ""

            For Each colX In objGrid.SelectedCols
                strTXT = strTXT + colX.CellText(CInt(lRow)) + strGridExportTrennzeichen
            Next

            strTXT = Left(strTXT, Len(strTXT) - 1)
            objGridExport.WriteLine(strTXT)
        Next
        objGrid.SelectedRows.Clear()
        objGrid.SelectedCols.Clear()
        objGridExport.Close()
        objGridExport = Nothing
        objfs = Nothing
        objGrid.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Returns True on success or when skipped after an update start, and False when a step fails.
    ''' With MSDE it only refreshes the copies of the .mdf and .ldf files. For Jet it moves the main
    ''' file to strDBNEU and compacts it back into strHauptdatenbank. When iArt is 1 the moved file
    ''' stays as the backup; any other iArt uses a temporary "_AI.tmp" file.
    ''' </summary>
    Public Function DBKomprimieren(ByVal frmForm As System.Windows.Forms.Form, ByVal bMeldungAnzeigen As Boolean, ByVal iArt As Integer) As Boolean
        Dim i As Integer
        Dim F2 As String
        Dim strDBNEU As String
        Dim bSTOP As Boolean
        Dim bKopier As Boolean
        Dim ererr As String

        DBKomprimieren = True

        If G_STARTNACHUPDATE Then Exit Function

        If bMeldungAnzeigen Then
            MsgBox(strGlobalText(5, 24))
        End If

        If iArt = 1 Then
            If Ischnull(strDBSicherungsPfad) Then
                ' With no backup path set, the target is the main file plus the suffix from
                ' strGlobalText(1, 134); for example "C:\d\zam.mdb" becomes
                ' "C:\d\zam.mdb.<suffix>".
                strDBNEU = strHauptdatenbank & "." & strGlobalText(1, 134)
            Else
                strDBNEU = strDBSicherungsPfad
            End If
        Else
            strDBNEU = strHauptdatenbank & "_AI.tmp"
        End If

        If MSDE Then 'MSDE
            frmForm.Cursor = Cursors.WaitCursor

            Try
                ' Old copies are removed first and errors are ignored; the Dir check below is what
                ' decides whether deletion worked.
                Kill(strSQLServerDataPath & strHauptdatenbank & ".mdf." & strGlobalText(1, 134))
                Kill(strSQLServerDataPath & strHauptdatenbank & ".ldf." & strGlobalText(1, 134))
            Catch oerror As Exception
            End Try

            If Len(Dir(strSQLServerDataPath & strHauptdatenbank & ".mdf." & strGlobalText(1, 134), FileAttribute.Normal)) > 0 Or Len(Dir(strSQLServerDataPath & strHauptdatenbank & ".ldf." & strGlobalText(1, 134), FileAttribute.Normal)) > 0 Then
                frmForm.Cursor = Cursors.Default
                MsgBox(strGlobalText(5, 25))
                DBKomprimieren = False
                Exit Function
            End If

            Try
                ' Overwrite is set to True, so a leftover copy is replaced anyway.
                System.IO.File.Copy((strSQLServerDataPath & strHauptdatenbank & ".mdf"), (strSQLServerDataPath & strHauptdatenbank & ".mdf." & strGlobalText(1, 134)), True)
                System.IO.File.Copy((strSQLServerDataPath & strHauptdatenbank & ".ldf"), (strSQLServerDataPath & strHauptdatenbank & ".ldf." & strGlobalText(1, 134)), True)

            Catch oerror As Exception
                MsgBox(oerror.Message)
                DBKomprimieren = False
                Exit Function
            End Try
            frmForm.Cursor = Cursors.Default
        Else

            frmForm.Cursor = Cursors.WaitCursor

            ' strDBNEU must not exist before the move, because File.Move fails on an existing
            ' target.
            If Len(Dir(strDBNEU)) > 0 Then
                Try
                    Kill(strDBNEU)
                Catch oerror As Exception
                    If G_MSGBOX_Ausgeben Then
                        MsgBox("DBKomprimieren1: " & oerror.Message)
                    End If
                End Try
            End If

            If Len(Dir(strDBNEU)) > 0 Then
                frmForm.Cursor = Cursors.Default
                MsgBox(strGlobalText(5, 25))
                DBKomprimieren = False
                Exit Function
            End If

            'sicherung
            If iArt = 1 And bSicherungenNICHTLoeschen = True Then
                Try
                    ' Extra copy with a "ddMMyy_HHmmssfff" suffix; the milliseconds keep two
                    ' backups from the same second apart.
                    System.IO.File.Copy((strHauptdatenbank), strDBNEU & "_" & Format(Date.Now, "ddMMyy_HHmmssfff"))
                Catch oerror As Exception
                    MsgBox(oerror.Message & " (" & strHauptdatenbank & "->" & strDBNEU & "_" & Format(Date.Now, "ddMMyy_HHmmssfff") & ")")
                End Try
            End If

            ' G_MOVEMARKER records how the main file left its place: "" when moved, "." when the
            ' copy fallback was used, and ".." when it was copied but the original could not be
            ' deleted. In the ".." case both files remain and the function returns False.
            G_MOVEMARKER = ""
            bKopier = False
            Try
                System.IO.File.Move(strHauptdatenbank, strDBNEU)

            Catch oerror As Exception

                If G_MSGBOX_Ausgeben Then MsgBox("DBKomprimieren2: " & oerror.Message)
                bKopier = True
                G_MOVEMARKER = "."

            End Try

            If bKopier = True Then
                Try
                    System.IO.File.Copy((strHauptdatenbank), strDBNEU)
                Catch oerror As Exception
                    ererr = oerror.Message
                    frmForm.Cursor = Cursors.Default
                    MsgBox(strGlobalText(5, 48) & " (1): " & ererr)
                    DBKomprimieren = False
                    Exit Function
                End Try

                If G_MSGBOX_Ausgeben Then MsgBox("DBKomprimieren3a: Nach Copy, vor Kill")
                Try
                    ' The original must be gone before compaction, because CompactDatabase writes
                    ' its output to strHauptdatenbank.
                    Kill(strHauptdatenbank)

                Catch oerror As Exception

                    ererr = oerror.Message
                    frmForm.Cursor = Cursors.Default
                    G_MOVEMARKER = ".."

                    If G_MSGBOX_Ausgeben Then MsgBox("DBKomprimieren3b: " & oerror.Message)
                    DBKomprimieren = False
                    Exit Function
                End Try
                bKopier = False
            End If

            If bKopier = False Then
                Dim JRO As JRO.JetEngine
                JRO = New JRO.JetEngine

                ' Up to ten attempts from strDBNEU (source) to strHauptdatenbank (destination);
                ' bSTOP is reset each pass, and the loop exits on the first attempt that does not
                ' throw.
                For i = 1 To 10
                    bSTOP = False
                    Try
                        JRO.CompactDatabase(G_DB_PROVIDER3 & strDBNEU & G_DB_PROVIDER2 & strDBPass, G_DB_PROVIDER3 & strHauptdatenbank & G_DB_PROVIDER4 & strDBPass)

                    Catch oerror As Exception

                        bSTOP = True
                        If i = 10 Then
                            ererr = oerror.Message
                            ' After the tenth failure the moved file is put back under its
                            ' original name, so the database stays reachable even though it was
                            ' not compacted.
                            System.IO.File.Move(strDBNEU, strHauptdatenbank)
                            frmForm.Cursor = Cursors.Default
                            MsgBox(strGlobalText(5, 49) + ": " + ererr)
                            DBKomprimieren = False
                            Exit Function
                        End If
                    End Try

                    If bSTOP = False Then Exit For
                Next i

                frmForm.Cursor = Cursors.Default
            End If
        End If

        'sicherstellung
        If iArt = 1 AndAlso MSDE = False Then
            ' When backups are not to be kept and the new copy exists, every file in
            ' strSicherungsPfad is deleted. Files that cannot be deleted are counted and reported
            ' in one message.
            If bSicherungenNICHTLoeschen = False And Len(Dir(strDBNEU)) > 0 Then
                Dim intKiller As Integer
                intKiller = 0
                F2 = Dir(strSicherungsPfad & "\*.*")
                ' Under Option Strict Off a nonzero length counts as True; Dir returns an empty
                ' string after the last match, which ends the loop.
                While Len(F2)

                    Try
                        Kill((strSicherungsPfad & "\" & F2))
                    Catch oerror As Exception
                        intKiller = intKiller + 1
                    End Try
                    F2 = Dir()
                End While
                If intKiller > 0 Then MsgBox(CStr(intKiller) + " " + strGlobalText(5, 26)) 'bereinigt..aber ein teil..gesperrt'
            End If
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' Returns "OK" or a localized error text. Messages only appear when G_MSGBOX_Ausgeben is set,
    ''' so callers must check the result. The MSDE branch refreshes the .mdf/.ldf copies like
    ''' DBKomprimieren; the Jet branch copies the main file to strSicherungsdatei.
    ''' </summary>
    Public Function DBSicherung(ByVal strSicherungsdatei As String) As String
        Dim obmelorErr As String
        Dim ererr As String

        DBSicherung = "OK"
        obmelorErr = ""
        If MSDE = True Then
            Try
                Kill(strSQLServerDataPath & strHauptdatenbank & ".mdf." & strGlobalText(1, 134))
                Kill(strSQLServerDataPath & strHauptdatenbank & ".ldf." & strGlobalText(1, 134))
            Catch oerror As Exception
            End Try
            If Len(Dir(strSQLServerDataPath & strHauptdatenbank & ".mdf." & strGlobalText(1, 134), FileAttribute.Normal)) > 0 Or Len(Dir(strSQLServerDataPath & strHauptdatenbank & ".ldf." & strGlobalText(1, 134), FileAttribute.Normal)) > 0 Then
                obmelorErr = strGlobalText(5, 25)
                DBSicherung = obmelorErr
                If G_MSGBOX_Ausgeben Then MsgBox("MSDE DBSicherung1: " & obmelorErr)
                Exit Function
            End If

            Try
                System.IO.File.Copy((strSQLServerDataPath & strHauptdatenbank & ".mdf"), (strSQLServerDataPath & strHauptdatenbank & ".mdf." & strGlobalText(1, 134)), True)
                System.IO.File.Copy((strSQLServerDataPath & strHauptdatenbank & ".ldf"), (strSQLServerDataPath & strHauptdatenbank & ".ldf." & strGlobalText(1, 134)), True)

            Catch oerror As Exception
                ererr = oerror.Message
                obmelorErr = strGlobalText(5, 56) & ": " & ererr

                DBSicherung = obmelorErr
                If G_MSGBOX_Ausgeben Then MsgBox("MSDE DBSicherung2: " & obmelorErr)
                Exit Function
            End Try
        Else
            Try
                Kill(strSicherungsdatei)
            Catch oerror As Exception
            End Try
            ' The copy below has no overwrite flag, so a target that survived the delete would
            ' make it fail; this check reports that case early.
            If Len(Dir((strSicherungsdatei))) > 0 Then
                obmelorErr = strGlobalText(5, 25)
                DBSicherung = obmelorErr
                If G_MSGBOX_Ausgeben Then MsgBox("MDB DBSicherung1: " & obmelorErr)
                Exit Function
            End If
            Try
                System.IO.File.Copy((strHauptdatenbank), (strSicherungsdatei))
            Catch oerror As Exception
                ererr = oerror.Message
                obmelorErr = strGlobalText(5, 56) & ": " & ererr

                DBSicherung = obmelorErr
                If G_MSGBOX_Ausgeben Then MsgBox("MDB DBSicherung2: " & obmelorErr)
                Exit Function
            End Try
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' Copies a file into strSicherungsPfad under its short name plus a "_ddMMyy_HHmmssfff"
    ''' timestamp, so earlier copies are kept.
    ''' </summary>
    Public Sub SichereDatei(ByVal StrVollDateiname As String, ByVal StrKurzDateiname As String)
        Dim F As String

        F = StrKurzDateiname & "_" & Format(Date.Now, "ddMMyy_HHmmssfff")

        Try
            System.IO.File.Copy(StrVollDateiname, strSicherungsPfad & "\" & F)
        Catch oerror As Exception
            MsgBox(strGlobalText(5, 27) & " '" & StrVollDateiname & "' " & strGlobalText(5, 28) & " (" & Err.Description & ")")
        End Try

        Exit Sub
    End Sub

    Public Function Woche(ByVal strDat As String) As Integer
        Return 0
    End Function

    ''' <summary>
    ''' Chooses a fallback by Art (1 gives "", 2 gives 0, 3 gives DBNull, any other value gives W
    ''' itself) and returns W instead when it is not blank. For Art 2 and 3, W must also be numeric.
    ''' W is returned as the string, not converted. Examples: ("12",2) gives "12", ("x",2) gives 0,
    ''' ("  ",3) gives DBNull, ("abc",1) gives "abc".
    ''' </summary>
    Public Function Nullies(ByVal W As String, ByVal Art As Integer) As Object
        If Art = 1 Then
            Nullies = ("")
        ElseIf Art = 2 Then
            Nullies = (0)
        ElseIf Art = 3 Then
            Nullies = System.DBNull.Value
        Else
            Nullies = W
        End If
        If Not Ischnull(W) Then
            If Len(W) > 0 Then
                If Art = 2 Or Art = 3 Then
                    If IsNumeric(W) Then
                        Nullies = W
                    End If
                Else
                    Nullies = W
                End If
            End If
        End If
        Exit Function
    End Function

    ''' <summary>
    ''' Returns the numeric value of W, or 0 when W is empty, Nothing or not numeric; the assignment
    ''' relies on the implicit String-to-Double conversion.
    ''' </summary>
    Public Function Nullwert(ByVal W As String) As Double
        'incl. Zahlenumwandlung

        Nullwert = 0
        If Len(W) > 0 Then
            If IsNumeric(W) Then
                Nullwert = W
            End If
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' Returns a Double from Val for numeric input, otherwise an empty String, so callers get one
    ''' of two different types.
    ''' </summary>
    Public Function NullwertZahl(ByVal W As String) As Object
        'incl. Zahlenumwandlung
        If Not Ischnull(W) AndAlso IsNumeric(W) Then
            NullwertZahl = Val(W)
        Else
            NullwertZahl = ("")
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' DBNull and Nothing (Len gives 0) both become ""; any other value is converted with CType.
    ''' </summary>
    Public Function NullwertString(ByVal W As Object) As String
        'incl. String-check

        If W Is System.DBNull.Value Then
            NullwertString = ""
        ElseIf Len(W) > 0 Then
            NullwertString = CType(W, String)
        Else
            NullwertString = ""
        End If

        Exit Function
    End Function

    ''' <summary>
    ''' Returns Z when W equals Z (case-insensitive), otherwise W if numeric, otherwise "0" (the 0
    ''' is stored as text). Examples: ("0","0") gives "0", ("abc","ABC") gives "ABC", ("7","") gives
    ''' "7", ("x","") gives "0".
    ''' </summary>
    Public Function NullwertSpezial(ByVal W As String, ByVal Z As String) As String
        'w ist der wert|z zb 0..wenn z 0 ist, dann distanz 0 =nullteil(dph) anstatt gefülltes ergebnis

        NullwertSpezial = 0
        If Len(W) > 0 Then
            If Len(Z) > 0 And W = Z Then
                NullwertSpezial = Z
            Else
                If IsNumeric(W) Then
                    NullwertSpezial = W
                End If
            End If
        End If

        Exit Function
    End Function

    Public Sub SizeForms(ByVal F As System.Windows.Forms.Form)

        ' Fixed size placed at the top-left corner of the screen, whatever size the form had
        ' before.
        F.Width = 1000
        F.Height = 600
        F.Top = 0
        F.Left = 0

        Exit Sub
    End Sub

    Public Sub HilfeAnzeigen(ByVal frmF As Object, ByVal strWo As String, ByVal iHInd As Integer)
        ' The help file name is appended directly, so strCurrentPfad must end with a separator;
        ' the shell opens the .chm with its registered viewer.
        System.Diagnostics.Process.Start(strCurrentPfad & "ZAM.chm")
        Exit Sub
    End Sub

    ''' <summary>
    ''' True for DBNull, Nothing, an empty string or whitespace-only text, so "   " counts as null.
    ''' </summary>
    Public Function Ischnull(ByVal strTXT As Object) As Boolean

        Ischnull = False
        ' DBNull is tested first because CStr on DBNull would throw in the last branch.
        If IsDBNull(strTXT) Then
            Ischnull = True
        ElseIf Len(strTXT) = 0 Then
            Ischnull = True
        ElseIf Len(Trim(CStr(strTXT))) = 0 Then
            Ischnull = True
        End If
        Exit Function
    End Function

    Public Function DSLoeschen() As Boolean

        DSLoeschen = True

        Exit Function

    End Function

    ''' <summary>
    ''' Opens a connection for the current storage mode and builds objCmd2/objDAdapter2 (or the SQL_
    ''' versions). It fills table strTab of a new objDSet2 with key schema and closes the connection
    ''' again, leaving a disconnected DataSet. Returns False when opening or filling fails.
    ''' </summary>
    Public Function NeueDBVerbindung(ByVal strTab As String, ByVal strSQL As String) As Boolean
        Dim strConn As String
        NeueDBVerbindung = True

        If MSDE Then

            Dim strSQLConn As String
            strSQLConn = "Provider=SQLOLEDB.1;Passwort=" + strDBPass + ";Persist Security Info=True;User ID=DemoUser;Initial Catalog=SQLZAM;Data Source=(local)"
            strSQLConn = strSQLConnGlb
            strSQLConn = "Data source= (local); Initial Catalog= " + strHauptDatabase + ";Integrated Security=SSPI"  'neue version

            ' An empty or blank strHauptServer falls back to the local server; the five-second
            ' Connect Timeout keeps a missing server from blocking the UI for long.
            Dim strSrv As String
            strSrv = "(local)"
            If Len(Trim(strHauptServer)) > 0 Then
                strSrv = strHauptServer
            End If

            strSQLConn = "Server=" & strSrv & "; " & _
                "Database= " & strHauptDatabase & "; " & _
                "Integrated Security=true; Connect Timeout = 5"

            SQL_objConn2 = New SqlConnection(strSQLConn)

        Else

            strConn = G_DB_PROVIDER1 & strHauptdatenbank & G_DB_PROVIDER2 & strDBPass
            objConn2 = New OleDb.OleDbConnection(strConn)

        End If

        'Verbindung zur datenbank'
        Try
            If MSDE Then
                SQL_objConn2.Open()
            Else
                objConn2.Open()
            End If
        Catch oerror As Exception
            ' On failure the previous command, adapter and DataSet objects are left as they were,
            ' because they are only replaced after a successful open.
            MsgBox(oerror.Message)
            NeueDBVerbindung = False
            Exit Function
        End Try

        If MSDE Then
            SQL_objCmd2 = Nothing
            SQL_objDAdapter2 = Nothing
        Else
            objCmd2 = Nothing
            objDAdapter2 = Nothing
        End If

        objDSet2 = Nothing

        If MSDE Then
            SQL_objCmd2 = New SqlCommand(strSQL, SQL_objConn2)
            SQL_objDAdapter2 = New SqlDataAdapter(strSQL, SQL_objConn2)
        Else
            objCmd2 = New OleDb.OleDbCommand(strSQL, objConn2)
            objDAdapter2 = New OleDb.OleDbDataAdapter(strSQL, objConn2)
        End If

        objDSet2 = New DataSet(strTab)

        If MSDE Then
            ' The builder attaches to the adapter and generates its INSERT/UPDATE/DELETE commands,
            ' so a later Update on objDSet2 can write back even though the variable is local;
            ' AddWithKey loads primary keys, which the builder needs.
            Dim sqlBUILDERach As New SqlCommandBuilder(SQL_objDAdapter2)
            SQL_objDAdapter2.MissingSchemaAction = MissingSchemaAction.AddWithKey
        Else
            Dim BUILDERach As New OleDbCommandBuilder(objDAdapter2)
            objDAdapter2.MissingSchemaAction = MissingSchemaAction.AddWithKey
        End If

        Try
            If MSDE Then
                SQL_objDAdapter2.Fill(objDSet2, strTab)
            Else
                'Datenimportieren
                objDAdapter2.Fill(objDSet2, strTab)
            End If
        Catch oerror As Exception
            ' A failed Fill still falls through to the close below; objDSet2 is then a new DataSet
            ' that may be empty or only partly filled.
            MsgBox(oerror.Message)
            NeueDBVerbindung = False
        End Try

        If MSDE Then
            SQL_objConn2.Close()
        Else
            objConn2.Close()
        End If

        Exit Function
    End Function

End Module
