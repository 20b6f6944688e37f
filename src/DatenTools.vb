' Holds the program's shared global state and a few data helpers. DatenBereitstellen opens
' connection 1 to either a SQL Server database (when MSDE is set) or an OLE DB file database.
' DatenFuellen then fills objDSet1 through that connection and closes it. xxx_GridDatenInDatenbank
' copies grid rows into a table of objDSet1 and logs rejected rows to two side files. These
' methods pass nothing between them but read and replace the public module fields, so they depend
' on being called in that order. Option Compare Text on this line makes = comparisons between
' strings case-insensitive throughout the module, which matters for ErsetzeZeichen.
Option Compare Text

Imports System.Data.SqlClient
Imports System.IO
Imports System.Data.OleDb
Imports System.Threading
Imports System.Threading.Thread
Imports System.Math
Imports combit.ListLabel16

Partial Module DatenTools

#Region "Globale Variablen (strGlobalText)"

    ''' <summary>
    ''' Text table indexed by group and number; VB upper bounds are inclusive, so it holds 21 × 1000
    ''' entries. Group 5 supplies the messages of xxx_GridDatenInDatenbank and, in entries 31 and
    ''' 32, the extensions of its two log files.
    ''' </summary>
    Public strGlobalText(20, 999) As String
    Public Auswahl(50, 5) As String
    Public BAuswahl(28, 3) As String
    Public CAuswahl(28, 3) As String
    Public DAuswahl(28, 3) As String
    Public EAuswahl(28, 3) As String
    Public FAuswahl(28, 3) As String
    Public GAuswahl(28, 3) As String

    Public SaveText(2200) As String
    Public BSaveText(20) As String
    Public CSaveText(20) As String
    Public DSaveText(20) As String
    Public ESaveText(20) As String
    Public FSaveText(20) As String
    Public GSaveText(20) As String
    Public strAuswahlText(10) As String
    Public strFreischalt(50) As String
#End Region

    Public strAbverkaufsDaten2 As String

#Region "Globale Datenbank-Deklarationen"

    Public Const TesteEinleseZeiten As Boolean = False
    Public Const bTitelzeileDazu As Boolean = True
    ''' <summary>
    ''' Chooses the provider in DatenBereitstellen and DatenFuellen: True uses the SqlClient objects
    ''' (SQL_objConn1 and its adapter), False the OleDb ones.
    ''' </summary>
    Public MSDE As Boolean
    Public bAccessDB As Boolean
    Public strSQLConnGlb As String
    ''' <summary>
    ''' Same character at which xxx_GridDatenInDatenbank splits the third grid column, though that
    ''' method uses the literal "_" rather than this constant.
    ''' </summary>
    Public Const PosZeileTrenn As String = "_"

#End Region

#Region "Globale Mandantendeklarationen"

    Public bNeuDB, bAlteDBINI As Boolean
    ''' <summary>
    ''' Appended after G_DB_PROVIDER2 when the OLE DB connection string is built, so it forms the
    ''' end of that string.
    ''' </summary>
    Public strDBPass As String
    Public strSicherungsPfad, strCurrentPfad As String
    Public bExportArt, bErg As Boolean
    Public strHauptdatenbank As String
    Public strHauptServer As String
    Public strHauptDatabase As String
    ''' <summary>
    ''' Base path of the current import: xxx_GridDatenInDatenbank builds its two log-file names by
    ''' adding an extension to it and deletes this file itself at the end.
    ''' </summary>
    Public strImportDatei As String

    Public strImportPfad, strImportFilter, strBestandsFilter, strABExport, strBestExport, strKBExport As String
    Public strBUExport, strBSExport, strWEExport, strBUFilter, strBSFilter, strKBFilter As String
    Public strWEFilter, strJABFilter, strINVFilter, strBDatenExport As String
    Public strDBTyp, strSRech, strLief1, strLief2, strRech1, strRech2 As String
    Public strLief1a, strLief2a, strRech1a, strRech2a As String
    Public strLief1b, strLief2b, strRech1b, strRech2b As String
    Public strSammRechGanz, strGrafikTyp, strWGInfos As String
    Public strDelAktiv, strVarExport As String
    Public iSicher, iKalStart, iKalStart2 As Integer
    Public bINIFehlt, bDBFehlt As Boolean
    Public objGraphDataGrid As C1.Win.C1TrueDBGrid.C1TrueDBGrid
    Public iGrafStart As Integer
    Public b3D, bNum As Boolean
    Public b3DAuswahl As String
    Public KalDatum As Date
    Public strProdVers, strZAMTitel As String
    Public bZAMDemo As Boolean
    ''' <summary>
    ''' Only connection 1 is opened and filled in this module; the SqlClient set is used when MSDE
    ''' is True, the OleDb set below otherwise.
    ''' </summary>
    Public SQL_objConn1, SQL_objConn2, SQL_objConn3 As SqlConnection
    Public SQL_objCmd1, SQL_objCmd2, SQL_objCmd3 As SqlCommand
    Public SQL_objDAdapter1, SQL_objDAdapter2 As SQLClient.SQLDataAdapter
    Public SQL_objDAdapter3 As SQLClient.SQLDataAdapter
    Public SQL_objTransaction1 As SQLClient.SQLTransaction
    Public objConn1, objConn2, objConn3 As OleDbConnection
    Public objCmd1, objCmd2, objCmd3 As OleDbCommand
    Public objDAdapter1, objDAdapter2, objDAdapter3 As OleDbDataAdapter
    Public objTransaction1 As OleDbTransaction
    ''' <summary>
    ''' objDSet1 receives the result of DatenFuellen and is replaced by a new DataSet on each call.
    ''' </summary>
    Public objDSet1, objDSet2, objDSet3 As DataSet

    Public objTabelle As New DataTable()
    Public objTabelleNEU As New DataTable()
    Public iFeldAnzahl As Integer
    Public ERG As Long
    Public DPN As daldera_Znet.Verbindung
    Public DPW As daldera_Znet.Netzwerk
    Public DPP As daldera_Znet.Protokoll

    Public ex As Exception

    Public glbSQL As String
    Public bAbfrage As Boolean
    Public gbl_bSelselected As Boolean
    Public bAbverkaufsdateien_ersetzen As Boolean
    Public bFENVIRO As Boolean
    Public bSchwarzwald As Boolean
    Public strZAM_MasterPass As String
    Public strSAPABExport, strSAPBUExport, strSAPBSExport, strSAPWEExport, strIxraTorSAPExport As String
    Public strImportMeldung As String
    Public strBesucherAnzeige As String


    Public strMAPass, strChefPass As String 'Pass Eingegeben Wenn = "" oder = "0" also leer dann ist Pass nicht aktiv
    Public bSicherungenNICHTLoeschen As Boolean
    Public strDBSicherungsPfad As String

    Public G_STARTNACHUPDATE As Boolean

    Public G_lImportMB As Long

    Public Const G_GRIDSUMMENTEST As Boolean = False
    Public Const G_LULDRUCKART As Integer = 2

#End Region

    Public strSAPSteuer(10, 2) As String

    Public G_DRUCKEN_MIT_LuL As Boolean
    Public Const G_PEXFREISCHALTUNG As Boolean = True

    Public strBenutzerTyp As String
    Public strDruckDesigner As String

    Public objTMPDSet As DataSet

    Public strImportTrennzeichen As String
    Public strExportTrennzeichen As String
    Public strGridExportTrennzeichen As String
    Public str_SAP_Export_TrennZeichen As String
    Public str_SAP_Bestell_Export_TrennZeichen As String

    Public bChefhatsichangemeldet As Boolean
    Public strChefBenutzerTyp As String
    Public strNurSAPDatenausVorjahr As String

    Public G_AUSFORMAT As String
    Public G_P_KOMKZ As String
    Public G_P_TSDKZ As String
    Public G_I_KOMKZ As String
    Public G_I_TSDKZ As String
    Public bZahlenformat_Error As Boolean
    Public str_Aktuell_verwendete_Culture As String

    '____________________________________

    Public BS_VORJAHRSUMMEN(12) As String
    Public BS_JAHRSUMMEN(12) As String


#Region "LICPROT_ABFRAGE_TOOLS"
    Public G_LicProt_Freischaltfehler As Boolean

    Public G_LicProt_LizenzHauptmodul As String
    Public G_LicProt_Versionsnummer As String
    Public G_LicProt_Kassenanzahl As String

    Public G_LicProt_Modul(20, 2) As String


    Public G_LicProt_ProgrammTyp As String
    Public G_bWOBINICHDENN_MELDUNGEN As Boolean
    Public G_bLicProt_aktiv As Boolean
    '/----------------Neu 02.03.2010------------
    Public bNEUEVOLUMENLIZENZ As Boolean
    '/----------------Neu 02.03.2010------------

    Public strINISNrPruefsumme As String
    Public strINIKassenanzahlModulePruefsumme As String

#End Region

    Public G_HAENDLERSERIENNUMMERAKTIV As Boolean
    Public G_HAENDLERSERIENNUMMERN(100, 4) As String
    Public G_strArbeitsplatz As String
    ''' <summary>
    ''' Declared without As, so both are Object and take whatever value is assigned.
    ''' </summary>
    Public G_iAUSWERTUNGSPOSHORIZ, G_iAUSWERTUNGSPOSVERT  '0=standard 1=im anderen ini-verzeichnis
    Public bImportAutomatik As Boolean

    Public G_bEmailbenachrichtigung As Integer

    Public G_i_Anzahl_KonfigDateien As Integer '0 = Familie klkein =>> 5 wegen Wartezeit 2= Familie groß

    Public G_EigenesDatenVerzeichnis As String
    Public strDataPfad As String

    Public G_NETTOZAHLEN_IM_JOURNAL As Boolean

    Public strAutoImportText As String

    Public bJalvitec As Boolean
    Public bMiroNia As Boolean
    Public bMiroNia_Freischalt As Boolean
    Public bGARREZA_Freischalt As Boolean
    Public bStadtwerke_Oblenor_Freischalt As Boolean
    Public bIxrefen As Boolean
    Public bRVBG As Boolean

    Public strImportSicherungsVerzeichnis As String
    Public strVorlagenVerzeichnis As String
    Public strExitnachImport As String
    Public strImportKontrollDatei As String
    Public strSpezialVersionen As String
    Public strImportKontrollDateiName As String

    Public strTextFeldEingabePruefungsErg As String

    Public G_BESUCHERSTATISTIK As Boolean

    Public bLuLBSDesignerAktiv As Boolean

    Public bBesucherstatistik As Boolean

    Public bZAMAbverkaufserstellung As Boolean
    Public strZAMAbverkaufsDatei As String

    Public G_ALTE_ABVERKAUFSZEILE_FUER_FORM13 As String
    Public G_NEUE_ABVERKAUFSZEILE_AUS_FORM13 As String

    ''' <summary>
    ''' Table name under which DatenFuellen must have filled objDSet1 for xxx_GridDatenInDatenbank
    ''' to find its target table.
    ''' </summary>
    Public strGlobalAbverkaufsTabelle As String
    Public strAbverkaufsTabelle_unbearbeitet As String
    Public strAbverkaufsTabelle_bearbeitet As String


    Public strWASFUEREINEPROGRAMMVERSION_HauptID As String
    Public strWASFUEREINEPROGRAMMVARIANTE As String

    Public strAbverkaufsKopieDatei As String


    Public iWASFUEREINEPROGRAMMVERSION_NebenID As Integer

    Public strERPABExport As String
    Public strERPBUExport As String


    Public G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15 As String

    'Für Import Export Timer
    Public bStartUpdateBeenden As Boolean

    Public G_bAUTOMATISCHERTIMERDURCHLAUF As Boolean

    Public G_strRKGBSLAGERORT_SUPERZAM As String


    Public strSuperZamPDFExportPfad_KOMPLETT As String
    Public strSuperZamPDFExportDateiName As String
    Public strSuperZamPDFExportDateiName_KOMPLETT As String

    Public BS_JAHRDETAILSSUMMEN() As String
    Public AKTUELLEGRIDBESUCHERSUMME As Double

    Public strDebugEinstellungen As String
    Public bDummyWerteFuerLulDesign As Boolean
    Public strAuswertungsAnzahlen As String
    Public bLuLaufrufen As Boolean

    Public G_PROGRAMM_WIRD_GLEICH_BEENDET As Boolean

    Public rm As System.Resources.ResourceManager
    Public bGLBLSizing As Boolean
    Public bManueller_BS_Klick As Boolean

#Region "INI-LESEN_0101_2017 -Variablen die schon in STARTFORM gediMmt sind"
    ''' <summary>
    ''' When True, xxx_GridDatenInDatenbank hands control to the message loop after every grid row,
    ''' keeping the window responsive during long imports at some cost in speed.
    ''' </summary>
    Public G_DOEVENTS_AKTIV As Boolean

    Public G_TIMER_PDF_LAUF_ALS_TEST_AUF_PRINTER As Boolean
    Public G_i_TOP50_AUSWERTEZEITRAUM_FÜR_EK_VK_WG_BEZ_AKTUALISIERUNGEN As Integer

#End Region


    ''' <summary>
    ''' G_DB_PROVIDER1 and G_DB_PROVIDER2 bracket the database path in the OLE DB connection string:
    ''' provider1 &amp; path &amp; provider2 &amp; strDBPass.
    ''' </summary>
    Public G_DB_PROVIDER1 As String
    Public G_DB_PROVIDER2 As String

    Public G_DB_PROVIDER3 As String
    Public G_DB_PROVIDER4 As String

    Public str_ACE_JET As String   'Var. zum erleichterten bearbeiten der Datei

    '___________________________Neu 22.02.2010___________________________
    Public G_DEBUGPARAMETER As String
    Public G_IMPORTEXPORT_TIMER_START As String
    Public G_strIMPORTTIMER As String
    Public G_strIETVorsicherung As String
    Public G_strIETNachsicherung As String

    '___________________________Neu 22.02.2010___________________________

    Public G_strArtikelstammExportPfad As String
    Public G_strBestellExportPfad As String

    Public G_MOVEMARKER As String

    Public G_MSGBOX_Ausgeben As Boolean

    ''' <summary>
    ''' Builds connection 1 for the given folder or server and database and opens it, returning True
    ''' on success; the connection is left open for DatenFuellen, which closes it.
    ''' </summary>
    Public Function DatenBereitstellen(ByVal strServerName As String, ByVal strDatenBankName As String, ByVal Nr As Integer) As Boolean
        Dim strOleDbConn, strSQLConn, strServer, strDatenbankPfad As String
        Dim strPfad As String = strServerName

        ' Joins folder and file: with a trailing / or \ nothing is inserted; otherwise / is used
        ' if the folder already contains one, else \. Example: "C:\Daten" and "x.mdb" give
        ' "C:\Daten\x.mdb", while "//srv/d" and "x.mdb" give "//srv/d/x.mdb".
        If Right(strPfad, 1) = "/" Or Right(strPfad, 1) = "\" Then
            strDatenbankPfad = strPfad & strDatenBankName
        ElseIf InStr(strPfad, "/") > 0 Then
            strDatenbankPfad = strPfad & "/" & strDatenBankName
        Else
            strDatenbankPfad = strPfad & "\" & strDatenBankName
        End If
        ' A blank database name clears the path, so the OLE DB string then has nothing between its
        ' two provider parts.
        If Len(Trim(strDatenBankName)) = 0 Then
            strDatenbankPfad = ""
        End If

        If MSDE Then
            ' A blank server name falls back to the local default instance; this branch ignores
            ' the file path built above and uses only the bare database name.
            strServer = "(local)"
            If Len(Trim(strServerName)) > 0 Then
                strServer = strServerName
            End If
            ' Uses Windows authentication, and a 5-second timeout so an unreachable server fails
            ' sooner than with the 15-second default.
            strSQLConn = "Server=" & strServer & "; Database= " & strDatenBankName & "; Integrated Security=true; Connect Timeout = 5"
            SQL_objConn1 = New SqlConnection(strSQLConn)
        Else
            strOleDbConn = G_DB_PROVIDER1 & strDatenbankPfad & G_DB_PROVIDER2 & strDBPass
            objConn1 = New OleDbConnection(strOleDbConn)
        End If

        ' Any open failure is shown to the user and reported as False, so no exception leaves this
        ' method.
        Try
            If MSDE Then
                SQL_objConn1.Open()
            Else
                objConn1.Open()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' Replaces each occurrence of the single character strAlt with strNeu. Under Option Compare
    ''' Text the match ignores case, so replacing "a" also hits "A". A strAlt longer than one
    ''' character never equals a one-character slice and leaves the text unchanged.
    ''' </summary>
    Public Function ErsetzeZeichen(ByVal txtText As String, ByVal strAlt As String, ByVal strNeu As String) As String
        Dim iPos As Integer

        iPos = 1
        Do While iPos <= Len(txtText)
            If Mid(txtText, iPos, 1) = strAlt Then
                txtText = Left(txtText, iPos - 1) & strNeu & Mid(txtText, iPos + 1)
                ' Skips past the inserted text so it is not scanned again, which lets a
                ' replacement such as "." with ".." finish. With an empty strNeu the position
                ' stays put and the character moved into it is checked next: "a..b" with "." and
                ' "" gives "ab".
                iPos += Len(strNeu)
            Else
                iPos += 1
            End If
        Loop

        Return txtText
    End Function

    ''' <summary>
    ''' Fills objDSet1 with the rows of strSQL under the table name strTabelle through connection 1,
    ''' which DatenBereitstellen must have prepared. Only nr = 1 is handled; any other value just
    ''' closes connection 1 and returns False.
    ''' </summary>
    Public Function DatenFuellen(ByVal strSQL As String, ByVal strTabelle As String, ByVal nr As Integer) As Boolean
        If nr = 1 Then
            objDSet1 = Nothing
            If MSDE Then
                SQL_objCmd1 = Nothing
                SQL_objDAdapter1 = Nothing
                SQL_objCmd1 = New SqlCommand(strSQL, SQL_objConn1)
                SQL_objDAdapter1 = New SqlDataAdapter(strSQL, SQL_objConn1)
            Else
                objCmd1 = Nothing
                objDAdapter1 = Nothing
                objCmd1 = New OleDbCommand(strSQL, objConn1)
                objDAdapter1 = New OleDbDataAdapter(strSQL, objConn1)
            End If

            ' The rows land in a table named strTabelle inside this set, which is the name
            ' xxx_GridDatenInDatenbank later uses to look the table up.
            objDSet1 = New DataSet(strTabelle)

            If MSDE Then
                ' The command builder attaches to the adapter and derives insert, update and
                ' delete commands from the select. AddWithKey loads the primary key into the
                ' table, so adding a row with an existing key raises an error in
                ' xxx_GridDatenInDatenbank.
                Dim objSQLBuilder As New SqlCommandBuilder(SQL_objDAdapter1)
                SQL_objDAdapter1.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Else
                Dim objBuilder As New OleDbCommandBuilder(objDAdapter1)
                objDAdapter1.MissingSchemaAction = MissingSchemaAction.AddWithKey
            End If

            ' Fill opens a closed connection itself and restores that state afterwards. On error
            ' the message is shown and the connection is closed before False is returned.
            Try
                If MSDE Then
                    SQL_objDAdapter1.Fill(objDSet1, strTabelle)
                Else
                    objDAdapter1.Fill(objDSet1, strTabelle)
                End If
            Catch ex As Exception
                MsgBox(ex.Message)
                If MSDE Then
                    SQL_objConn1.Close()
                Else
                    objConn1.Close()
                End If
                Return False
            End Try

            ' Closed once the fill has run. The filled dataset stays usable without the
            ' connection.
            If MSDE Then
                SQL_objConn1.Close()
            Else
                objConn1.Close()
            End If
            Return True
        Else
            If MSDE Then
                SQL_objConn1.Close()
            Else
                objConn1.Close()
            End If
            Return False
        End If
    End Function

    ''' <summary>
    ''' Copies grid rows into the table strGlobalAbverkaufsTabelle of objDSet1, writing each
    ''' rejected row to an error log and an error data file beside the import file, then deletes the
    ''' import file. Returns False if any row was rejected or the import file could not be deleted.
    ''' Rows are only added to the in-memory table here.
    ''' </summary>
    Public Function xxx_GridDatenInDatenbank(ByVal Grid As Object, ByVal objF As Object) As Boolean
        ' Requires DatenFuellen to have filled that table first; objTabelleNEU is a shared module
        ' field and still refers to the table after return.
        objTabelleNEU = objDSet1.Tables(strGlobalAbverkaufsTabelle)
        Dim bOK As Boolean
        Dim iZeile, iSpalte, iDoppelt, iFehler As Integer
        Dim strZeile As String
        Dim objZeile As DataRow
        Dim swFehlerLog, swFehlerDaten As StreamWriter
        Dim fsFehlerLog, fsFehlerDaten As FileStream
        Dim strTrenn As String = ";"

        bOK = True

        ' Log files from an earlier run are removed first so each run starts with empty files.
        If Len(Dir(strImportDatei & "." & strGlobalText(5, 31))) > 0 Then
            Kill(strImportDatei & "." & strGlobalText(5, 31))
        End If
        If Len(Dir(strImportDatei & "." & strGlobalText(5, 32))) > 0 Then
            Kill(strImportDatei & "." & strGlobalText(5, 32))
        End If

        Try
            fsFehlerLog = New FileStream(strImportDatei & "." & strGlobalText(5, 31), FileMode.Create, FileAccess.Write)
            fsFehlerDaten = New FileStream(strImportDatei & "." & strGlobalText(5, 32), FileMode.Create, FileAccess.Write)
        Catch ex As Exception
            ' If only the second file could not be created, the first stream is closed so its file
            ' is not left open.
            If fsFehlerLog IsNot Nothing Then
                fsFehlerLog.Close()
            End If
            MsgBox(strGlobalText(5, 3))
            bOK = False
            Return bOK
        End Try

        swFehlerLog = New StreamWriter(fsFehlerLog, System.Text.Encoding.Default)
        swFehlerDaten = New StreamWriter(fsFehlerDaten, System.Text.Encoding.Default)

        iDoppelt = 0
        iFehler = 0

        ' Row 0 is skipped, so the grid's first row is treated as a header; grid columns 1 to 20
        ' map to the table fields in this fixed order.
        For iZeile = 1 To Grid.Rows.Count - 1
            objZeile = objTabelleNEU.NewRow()
            objZeile("Filiale") = Grid(iZeile, 1)
            objZeile("Kasse") = Grid(iZeile, 2)
            objZeile("BonNr") = Grid(iZeile, 3)
            objZeile("Mitarbeiter") = Grid(iZeile, 4)
            objZeile("Datum") = Grid(iZeile, 5)
            objZeile("Uhrzeit") = Grid(iZeile, 6)
            objZeile("ArtNr") = Grid(iZeile, 7)
            objZeile("ArtBez") = Grid(iZeile, 8)
            objZeile("Menge") = Grid(iZeile, 9)
            objZeile("Einzelpreis") = Grid(iZeile, 10)
            objZeile("Nachlass") = Grid(iZeile, 11)
            objZeile("Gesamtpreis") = Grid(iZeile, 12)
            objZeile("Zahlart") = Grid(iZeile, 13)
            objZeile("Warengruppe") = Grid(iZeile, 14)
            objZeile("Steuer") = Grid(iZeile, 15)
            objZeile("Kunde") = Grid(iZeile, 16)
            objZeile("frei1") = Grid(iZeile, 17)
            objZeile("frei2") = Grid(iZeile, 18)
            objZeile("frei3") = Grid(iZeile, 19)
            objZeile("EKPreis") = Grid(iZeile, 20)

            ' A rejected row does not stop the loop: it is logged and counted, and the next row is
            ' tried.
            Try
                objTabelleNEU.Rows.Add(objZeile)
            Catch ex As Exception
                ' Log line: the value of column 3, the exception text and Err.Number, which the
                ' Catch sets from the caught exception.
                swFehlerLog.WriteLine(Grid(iZeile, 3) & ": " & ex.Message & " (" & Err.Number & ")")

                strZeile = ""
                For iSpalte = 1 To Grid.cols.count - 1
                    ' Column 3 is split at its first "_": the text from character 4 up to just
                    ' before the "_" fills that column's slot, and the text after the "_" is
                    ' appended at the end of the line. Example: "xyz123_7" gives "123" in place
                    ' and "7" at the end.
                    If iSpalte = 3 Then
                        strZeile = strZeile & Mid(CStr(Grid(iZeile, iSpalte)), 4, InStr(CStr(Grid(iZeile, iSpalte)), "_") - 4) & strTrenn
                    Else
                        strZeile += Grid(iZeile, iSpalte) & strTrenn
                    End If
                Next
                strZeile &= Mid(CStr(Grid(iZeile, 3)), InStr(CStr(Grid(iZeile, 3)), "_") + 1)
                swFehlerDaten.WriteLine(strZeile)

                ' Err.Number 5 is counted as a duplicate and every other number as an error; both
                ' counts appear in the closing message.
                If Err.Number = 5 Then
                    iDoppelt += 1
                Else
                    iFehler += 1
                End If
            End Try

            If G_DOEVENTS_AKTIV Then
                Application.DoEvents()
            End If
            If iDoppelt + iFehler > 0 Then bOK = False
        Next

        If iDoppelt + iFehler > 0 Then
            MsgBox(iDoppelt & " " & strGlobalText(5, 4) & vbCr & iFehler & " " & strGlobalText(5, 5))
        End If

        swFehlerLog.Close()
        swFehlerLog = Nothing
        fsFehlerLog = Nothing
        swFehlerDaten.Close()
        swFehlerDaten = Nothing
        fsFehlerDaten = Nothing

        ' Log files that received no lines are deleted, so if one exists afterwards, at least one
        ' row failed.
        If FileLen(strImportDatei & "." & strGlobalText(5, 31)) = 0 Then
            Kill(strImportDatei & "." & strGlobalText(5, 31))
        End If
        If FileLen(strImportDatei & "." & strGlobalText(5, 32)) = 0 Then
            Kill(strImportDatei & "." & strGlobalText(5, 32))
        End If

        ' Deleting the import file marks it as processed; if that fails the user is told and the
        ' result becomes False even when every row was accepted.
        Try
            Kill(strImportDatei)
        Catch ex As Exception
            MsgBox(strGlobalText(5, 6) & " '" & strImportDatei & "' " & strGlobalText(5, 7))
            bOK = False
        End Try

        Return bOK
    End Function

#Region "Freischaltung"

    ''' <summary>
    ''' Checks the serial of Lizenz1= (strFreischalt(1)) against Lizenz2=/Lizenz3=. 0 means valid;
    ''' any other value is the error code Form1_Load shows before it ends the program. The key
    ''' algorithm is not known here, so every serial is refused with code 1.
    ''' </summary>
    Public Function PruefeSerial() As Integer
        Return 1
    End Function

    ''' <summary>
    ''' Volume licence check of the serial with the four AVLMSDEF= fields. Mode 11 gives the check
    ''' sum compared with AVLMS=, mode 2 the till count ("-" = invalid), mode 3 the module flags,
    ''' mode 4 the till flags. The algorithm is not known here, so no key is accepted: mode 2
    ''' reports "-", every other mode gives "" (no check sum, no flags).
    ''' </summary>
    Public Function VL_CHECK_SNR(ByVal strSerial As String, ByVal strFeld1 As String, ByVal strFeld2 As String, ByVal strFeld3 As String, ByVal strFeld4 As String, ByVal iModus As Integer) As String
        If iModus = 2 Then Return "-"
        Return ""
    End Function

    ''' <summary>
    ''' Adds up the digits of the text, for example "12;3" gives "6". Other characters count 0.
    ''' </summary>
    Public Function Zusammenzaehlen(ByVal strZiffern As String) As String
        Dim lSumme As Long = 0
        For Each c As Char In strZiffern
            ' A digit's position in the string equals its value, so '7' adds 7.
            If "0123456789".IndexOf(c) >= 0 Then lSumme += "0123456789".IndexOf(c)
        Next
        Return CStr(lSumme)
    End Function

#End Region

End Module
