' Reads the workstation's ZAM.ini settings file into module-wide globals used by the rest of the
' program. It first assigns a default to every setting and then scans the file line by line. Each
' line may hold a "key=value" pair, and a key is found anywhere in the line without regard to
' letter case. After the scan it derives values such as the full database path and whether that
' file exists. It then normalises paths and separators and builds the OLE DB provider strings. The
' order of lines in the file matters in places: DBTyp must come before Datenbank, and the last
' occurrence of a key wins.
Option Compare Text

Partial Module DatenTools

    ''' <summary>
    ''' strDataPfad must already end in a path separator, because "ZAM.ini" is appended to it
    ''' directly, and strGlobalText must already be loaded. Every setting is reset here first, so
    ''' calling this again rereads the file from a clean state. If the file cannot be opened, only
    ''' the defaults remain and none of the later steps run: the database check, the "TAB"
    ''' conversion, the path trimming and the G_DB_PROVIDER strings.
    ''' </summary>
    Public Sub INILesen()

        ' Access is assumed until a DBTyp line with a value above zero switches to MSDE.
        bAccessDB = True
        MSDE = False

        ' These "a" values are copied into strLief1, strLief2, strRech1 and strRech2 near the end
        ' of the method.
        strLief1a = "LIEF"
        strLief2a = strGlobalText(1, 247)
        strRech1a = "RECH"
        strRech2a = strGlobalText(1, 248)

        bINIFehlt = False
        bDBFehlt = False
        bAlteDBINI = False
        strGrafikTyp = "0"
        strWGInfos = "0"
        strDBTyp = "0"
        ' Replaced only by a BenutzerTyp value that is exactly five characters after trimming.
        strBenutzerTyp = "11111"
        bAbverkaufsdateien_ersetzen = True
        strBesucherAnzeige = "0"
        ' Fallback export paths that stay in force unless the matching *SAPExport keys override
        ' them.
        strSAPABExport = "W:\eKasse\SAPImport\Abverkauf.txt"
        strSAPBUExport = "W:\eKasse\SAPImport\Buchung.txt"
        strSAPBSExport = "W:\eKasse\RVBG\Bestell.csv"
        strSAPWEExport = "W:\eKasse\SAPImport\WarenE.txt"
        strIxraTorSAPExport = "C:\KaBu.txt"

        bSicherungenNICHTLoeschen = False
        strDBSicherungsPfad = ""
        strDruckDesigner = "0"
        Dim a_pos As Integer

        Dim datei As System.IO.StreamReader
        Dim stream As System.IO.FileStream
        Dim strSuche As String
        Dim d1 As String
        Dim strTemp As String
        Dim strdatei As String
        Dim i As Integer


        ' Clears all ten rows of the two-column table before seeding rows 0 to 2. Rows 3 to 9 stay
        ' empty unless SAPSteuerschluessel3 to SAPSteuerschluessel9 are present.
        For i = 0 To 9
            strSAPSteuer(i, 1) = ""
            strSAPSteuer(i, 2) = ""
        Next
        strSAPSteuer(0, 1) = "0" : strSAPSteuer(0, 2) = "0"
        strSAPSteuer(1, 1) = "19" : strSAPSteuer(1, 2) = "1"
        strSAPSteuer(2, 1) = "7" : strSAPSteuer(2, 2) = "2"

        strImportTrennzeichen = ";"
        strExportTrennzeichen = ";"

        ' These are copied from the default ";" before the file is read, so a later
        ' Exporttrennzeichen line does not carry over to them; each has its own key.
        strGridExportTrennzeichen = strExportTrennzeichen
        str_SAP_Export_TrennZeichen = strExportTrennzeichen
        str_SAP_Bestell_Export_TrennZeichen = strExportTrennzeichen
        strHauptServer = ""
        strHauptDatabase = ""
        strHauptdatenbank = ""
        strVarExport = "0"
        strNurSAPDatenausVorjahr = "0"

        str_Aktuell_verwendete_Culture = "de-DE"
        G_strIMPORTTIMER = ""
        G_strIETVorsicherung = ""
        G_strIETNachsicherung = ""

        ' Default backup folder with any trailing backslash removed. The same default and trimming
        ' are applied again after the scan, in case the file gave an empty value.
        strImportSicherungsVerzeichnis = strDataPfad & strGlobalText(1, 130)
        If Right(strImportSicherungsVerzeichnis, 1) = "\" Then
            strImportSicherungsVerzeichnis = Left(strImportSicherungsVerzeichnis, Len(strImportSicherungsVerzeichnis) - 1)
        End If
        strVorlagenVerzeichnis = strDataPfad
        strExitnachImport = "0"
        strImportKontrollDatei = "0"
        strSpezialVersionen = ""
        bJalvitec = False

        bStadtwerke_Oblenor = False
        bStadtwerke_Oblenor_Freischalt = False
        bGARREZA_Freischalt = False
        bSchwarzwald = False
        bLuLBSDesignerAktiv = False
        bBesucherstatistik = False
        bZAMAbverkaufserstellung = False
        strZAMAbverkaufsDatei = ""
        strERPABExport = ""
        strERPBUExport = ""

        strWASFUEREINEPROGRAMMVERSION_HauptID = "S"
        strAbverkaufsKopieDatei = ""
        iWASFUEREINEPROGRAMMVERSION_NebenID = 1
        strWASFUEREINEPROGRAMMVARIANTE = ""
        strDebugEinstellungen = ""
        strINISNrPruefsumme = ""
        strINIKassenanzahlModulePruefsumme = ""
        bNEUEVOLUMENLIZENZ = False
        str_ACE_JET = "0"
        G_strArbeitsplatz = ""
        G_bEmailbenachrichtigung = 0
        G_i_TOP50_AUSWERTEZEITRAUM_FÜR_EK_VK_WG_BEZ_AKTUALISIERUNGEN = 0
        ' Default of 50, kept unless AnzahlKonfigDateien gives a numeric value.
        G_i_Anzahl_KonfigDateien = 50
        G_EigenesDatenVerzeichnis = ""
        G_NETTOZAHLEN_IM_JOURNAL = False
        ' Any failure to open the file is treated as "no INI": the flag is set and the method
        ' returns with only defaults.
        Try
            stream = System.IO.File.OpenRead(strDataPfad & "ZAM.ini")
        Catch exp As Exception
            bINIFehlt = True
            Exit Sub
        End Try

        ' Encoding.Default decodes the file with the process's default code page, so non-ASCII
        ' characters in paths depend on that setting.
        datei = New System.IO.StreamReader(stream, System.Text.Encoding.Default)
        ' Try/Finally has no Catch, so a conversion error while parsing still closes the reader
        ' but then reaches the caller. In that case the provider strings after the block are not
        ' set.
        Try

        ' The first line is trimmed, while later lines read inside the loop are not. Values are
        ' always taken from after the first "=", so a value may itself contain "=".
        strSuche = Trim(datei.ReadLine)
        Do While Not strSuche Is Nothing
            ' Skips empty lines, ";" comment lines and "[section]" headers. Sections are otherwise
            ' ignored, so a key counts in whichever section it appears.
            If Len(strSuche) > 0 And Mid(Trim(strSuche), 1, 1) <> ";" And Mid(Trim(strSuche), 1, 1) <> "[" Then
                If InStr(1, strSuche, "Arbeitsplatz=", 1) > 0 Then G_strArbeitsplatz = Trim(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1))


                ' Splits a combined path into server and database at the last backslash. The
                ' branch taken depends on MSDE at this moment, so it follows only a DBTyp line
                ' that comes earlier in the file.
                If InStr(1, strSuche, "Datenbank=", 1) > 0 Then
                    strTemp = Trim(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1))

                    ' MSDE branch. Example: "C:\Daten\kasse.mdb" has its last "\" at 9, so a_pos
                    ' is 10, the server is "C:\Daten" and the database is "kasse.mdb". The
                    ' extension is then cut, leaving "kasse".
                    If MSDE Then
                        If Len(strTemp) > 0 Then
                            For i = Len(strTemp) To 1 Step -1
                                If Mid(strTemp, i, 1) = "\" Or Mid(strTemp, i, 1) = "\" Then
                                    a_pos = i + 1
                                    Exit For
                                End If
                            Next

                            ' a_pos above 2 means a backslash at position 2 or later, so the
                            ' server is everything before it. With no backslash a_pos stays 0 and
                            ' the whole text becomes the database name.
                            If a_pos > 2 Then
                                strHauptServer = Mid(strTemp, 1, a_pos - 2)
                                strHauptDatabase = Mid(strTemp, a_pos)
                            Else
                                strHauptDatabase = strTemp
                            End If
                            ' Reset so that the extension search below starts fresh rather than
                            ' reusing the backslash position.
                            a_pos = 0
                            For i = Len(strHauptDatabase) To 1 Step -1
                                If Mid(strHauptDatabase, i, 1) = "." Then
                                    a_pos = i + 1
                                    Exit For
                                End If
                            Next
                            ' With "kasse.mdb" the last "." is at 6, so a_pos is 7 and Mid(1, 5)
                            ' gives "kasse". A name with no dot is kept unchanged.
                            If a_pos > 2 Then
                                strHauptDatabase = Mid(strHauptDatabase, 1, a_pos - 2)
                            End If
                        End If
                    Else
                        ' The Access branch splits the same way but keeps the file extension,
                        ' because the joined path is later checked as a real file.
                        If Len(strTemp) > 0 Then
                            For i = Len(strTemp) To 1 Step -1
                                If Mid(strTemp, i, 1) = "\" Or Mid(strTemp, i, 1) = "\" Then
                                    a_pos = i + 1
                                    Exit For
                                End If
                            Next
                            If a_pos > 2 Then
                                strHauptServer = Mid(strTemp, 1, a_pos - 2)
                                strHauptDatabase = Mid(strTemp, a_pos)
                            Else
                                strHauptDatabase = strTemp
                            End If
                        End If
                    End If
                End If

                ' Explicit Server and Database keys overwrite whatever a Datenbank line produced.
                ' In each case the later line in the file wins.
                If InStr(1, strSuche, "Server=", 1) > 0 Then strHauptServer = Trim(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1))
                If InStr(1, strSuche, "Database=", 1) > 0 Then strHauptDatabase = Trim(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1))

                ' Only some keys have their values trimmed. Keys like ImportDatei below keep any
                ' spaces after "=" as part of the value.
                If InStr(1, strSuche, "ImportSicherungsVerzeichnis=", 1) > 0 Then strImportSicherungsVerzeichnis = Trim(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1))
                If InStr(1, strSuche, "VorlagenVerzeichnis=", 1) > 0 Then strVorlagenVerzeichnis = Trim(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1))
                ' Stored as is, then compared against fixed codes after the scan to set the
                ' special-version flags.
                If InStr(1, strSuche, "Regionalcode=", 1) > 0 Then strSpezialVersionen = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "DebugEinstellungen=", 1) > 0 Then strDebugEinstellungen = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "ImportDatei=", 1) > 0 Then strImportDatei = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "ImportPfad=", 1) > 0 Then strImportPfad = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "ImportFilter=", 1) > 0 Then strImportFilter = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "BestandsFilter=", 1) > 0 Then strBestandsFilter = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "AuswertungsExport=", 1) > 0 Then strABExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                ' The *SAPExport keys replace the fallback paths set at the top. The other Filter
                ' and Export keys have no default here and keep any earlier value when absent.
                If InStr(1, strSuche, "AuswertungsSAPExport=", 1) > 0 Then strSAPABExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "BestandsExport=", 1) > 0 Then strBestExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "KassenbuchFilter=", 1) > 0 Then strKBFilter = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "KassenbuchExport=", 1) > 0 Then strKBExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "BuchungsFilter=", 1) > 0 Then strBUFilter = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "BuchungsExport=", 1) > 0 Then strBUExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "BuchungsSAPExport=", 1) > 0 Then strSAPBUExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "BestellFilter=", 1) > 0 Then strBSFilter = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "BestellExport=", 1) > 0 Then strBSExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "BestellSAPExport=", 1) > 0 Then strSAPBSExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "KaBuSAPExport=", 1) > 0 Then strIxraTorSAPExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "WEWAFilter=", 1) > 0 Then strWEFilter = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "WEWAExport=", 1) > 0 Then strWEExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "WEWASAPExport=", 1) > 0 Then strSAPWEExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "AuswertungsERPExport=", 1) > 0 Then strERPABExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "BuchungsERPExport=", 1) > 0 Then strERPBUExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)


                If InStr(1, strSuche, "JabFilter=", 1) > 0 Then strJABFilter = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "InvFilter=", 1) > 0 Then strINVFilter = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "BestandsdatenExport=", 1) > 0 Then strBDatenExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                ' Val reads leading digits only and gives 0 for text, so "2x" becomes "2" and
                ' "abc" becomes "0". Zero or negative means Access, anything else MSDE.
                If InStr(1, strSuche, "DBTyp=", 1) > 0 Then
                    strDBTyp = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    strDBTyp = CStr(CInt(Val(strDBTyp)))
                    If CInt(strDBTyp) <= 0 Then
                        bAccessDB = True
                        MSDE = False
                    Else
                        bAccessDB = False
                        MSDE = True
                    End If
                End If

                ' Non-numeric values are ignored and iSicher keeps its prior value. CInt rounds
                ' fractional input.
                If InStr(1, strSuche, "Sicherungsintervall=", 1) > 0 Then
                    If IsNumeric(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)) Then iSicher = CInt(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1))
                End If

                If InStr(1, strSuche, "Sammelrechnung=", 1) > 0 Then strSRech = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "AbverkaufLoeschen=", 1) > 0 Then strDelAktiv = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "ExportNamenVariabel=", 1) > 0 Then strVarExport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "Lieferschein_Rechnung=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    strSammRechGanz = d1
                End If
                If InStr(1, strSuche, "GrafikTyp=", 1) > 0 Then strGrafikTyp = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "WGInfos=", 1) > 0 Then strWGInfos = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                ' Indexes 1 to 3 only; this method never touches index 0 of strFreischalt.
                If InStr(1, strSuche, "Lizenz1=", 1) > 0 Then strFreischalt(1) = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "Lizenz2=", 1) > 0 Then strFreischalt(2) = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "Lizenz3=", 1) > 0 Then strFreischalt(3) = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)


                ' Only the value 1 turns replacement off. Any other value leaves the default True,
                ' and no value can turn it back on within one read.
                If InStr(1, strSuche, "AbverkaufNichtErsetzen=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        If CInt(d1) = 1 Then
                            bAbverkaufsdateien_ersetzen = False
                        End If
                    End If
                End If
                ' Exact comparison without trimming, so "1 " does not match.
                If InStr(1, strSuche, "AlteDBVersion=", 1) > 0 Then
                    If Mid(strSuche, InStr(1, strSuche, "=", 1) + 1) = "1" Then bAlteDBINI = True
                End If
                If InStr(1, strSuche, "BesucherAnzeige=", 1) > 0 Then strBesucherAnzeige = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                ' Numeric 1 sets True and any other number sets False. Non-numeric text leaves the
                ' previous value.
                If InStr(1, strSuche, "SicherungenNICHTLoeschen=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        If CInt(d1) = 1 Then
                            bSicherungenNICHTLoeschen = True
                        Else
                            bSicherungenNICHTLoeschen = False
                        End If
                    End If
                End If

                If InStr(1, strSuche, "DBSicherungsPfad=", 1) > 0 Then strDBSicherungsPfad = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                ' A value of any other length is ignored and the "11111" default stays.
                If InStr(1, strSuche, "BenutzerTyp=", 1) > 0 Then
                    If Len(Trim(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1))) = 5 Then
                        strBenutzerTyp = Trim(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1))
                    End If
                End If

                If InStr(1, strSuche, "Druckdesigner=", 1) > 0 Then
                    If IsNumeric(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)) Then strDruckDesigner = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                End If
                ' Tests the line against all ten keys SAPSteuerschluessel0 to
                ' SAPSteuerschluessel9. For a match, HoleEintrag is called on the value with
                ' positions 1 and 2 and separator ";" to fill both columns of that row.
                For i = 0 To 9
                    If InStr(1, strSuche, "SAPSteuerschluessel" & i & "=", 1) > 0 Then
                        strSAPSteuer(i, 1) = HoleEintrag(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1), 1, ";")
                        strSAPSteuer(i, 2) = HoleEintrag(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1), 2, ";")
                    End If
                Next

                ' Values that Ischnull rejects leave the ";" default in place. The literal word
                ' TAB is turned into a tab character only after the scan.
                If InStr(1, strSuche, "Importtrennzeichen=", 1) > 0 Then
                    If Ischnull(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)) = False Then strImportTrennzeichen = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                End If
                If InStr(1, strSuche, "Exporttrennzeichen=", 1) > 0 Then
                    If Ischnull(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)) = False Then strExportTrennzeichen = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                End If

                If InStr(1, strSuche, "GridExporttrennzeichen=", 1) > 0 Then
                    If Ischnull(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)) = False Then strGridExportTrennzeichen = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                End If

                If InStr(1, strSuche, "SAPExporttrennzeichen=", 1) > 0 Then
                    If Ischnull(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)) = False Then str_SAP_Export_TrennZeichen = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                End If
                If InStr(1, strSuche, "SAPBestellExporttrennzeichen=", 1) > 0 Then
                    If Ischnull(Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)) = False Then str_SAP_Bestell_Export_TrennZeichen = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                End If

                If InStr(1, strSuche, "SAPVorjahresExport=", 1) > 0 Then strNurSAPDatenausVorjahr = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "regionaleEinstellung=", 1) > 0 Then str_Aktuell_verwendete_Culture = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "IETimer=", 1) > 0 Then G_strIMPORTTIMER = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "IETVorsicherung=", 1) > 0 Then G_strIETVorsicherung = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "IETNachsicherung=", 1) > 0 Then G_strIETNachsicherung = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "IETExitnachImport=", 1) > 0 Then strExitnachImport = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                If InStr(1, strSuche, "IETImportKontrollDatei=", 1) > 0 Then strImportKontrollDatei = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                ' Only the exact number 42 sets True, any other number sets False, and non-numeric
                ' text changes nothing. The next two keys follow the same pattern with 21 and 44.
                If InStr(1, strSuche, "LuLBSDesignerAktiv=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        If CInt(d1) = 42 Then
                            bLuLBSDesignerAktiv = True
                        Else
                            bLuLBSDesignerAktiv = False
                        End If
                    End If
                End If
                If InStr(1, strSuche, "ZAMAbverkaufserstellung=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        If CInt(d1) = 21 Then
                            bZAMAbverkaufserstellung = True
                        Else
                            bZAMAbverkaufserstellung = False
                        End If
                    End If
                End If

                If InStr(1, strSuche, "ZAMAbverkaufsDatei=", 1) > 0 Then strZAMAbverkaufsDatei = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                If InStr(1, strSuche, "Besucherstatistik=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        If CInt(d1) = 44 Then
                            bBesucherstatistik = True
                        Else
                            bBesucherstatistik = False
                        End If
                    End If
                End If

                ' Upper-cased so that the later comparison with "S" matches.
                If InStr(1, strSuche, "ZAMProgrammArt=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If Not Ischnull(d1) Then
                        strWASFUEREINEPROGRAMMVERSION_HauptID = UCase(d1)
                    End If
                End If

                If InStr(1, strSuche, "ZAMProgrammVariante=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                    If Not Ischnull(d1) Then
                        strWASFUEREINEPROGRAMMVARIANTE = UCase(d1)
                    End If

                End If

                If InStr(1, strSuche, "ZAMAbverkaufsKopieDatei=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If Not Ischnull(d1) Then strAbverkaufsKopieDatei = d1
                End If

                ' Non-numeric values keep the default of 1.
                If InStr(1, strSuche, "ZAMProgrammTyp=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        iWASFUEREINEPROGRAMMVERSION_NebenID = CInt(d1)
                    End If
                End If

                ' Can only switch the flag on. The same flag can also be set from Regionalcode
                ' after the scan.
                If InStr(1, strSuche, "SWKN=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        If CInt(d1) = 1 Then
                            bStadtwerke_Oblenor = True
                        End If
                    End If
                End If


                If InStr(1, strSuche, "Top50_Aktualisierungszeitraum=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        G_i_TOP50_AUSWERTEZEITRAUM_FÜR_EK_VK_WG_BEZ_AKTUALISIERUNGEN = CInt(d1)
                    End If
                End If

                If InStr(1, strSuche, "Debug_Parameter=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    G_DEBUGPARAMETER = d1
                End If

                ' Both checksum strings are trimmed, unlike most other values.
                If InStr(1, strSuche, "AVLMS=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    strINISNrPruefsumme = Trim(d1)

                End If
                If InStr(1, strSuche, "AVLMSDEF=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    strINIKassenanzahlModulePruefsumme = Trim(d1)
                End If

                ' Kept raw here; it is trimmed only when compared with "0" to choose the provider.
                If InStr(1, strSuche, "DB_Provider=", 1) > 0 Then
                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    str_ACE_JET = d1
                End If

                ' Set only by the exact text "PE01" after trimming. Option Compare Text makes the
                ' match ignore letter case.
                If InStr(1, strSuche, "AVLMSVOL=", 1) > 0 Then

                    d1 = Trim((Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)))

                    If d1 = "PE01" Then
                        bNEUEVOLUMENLIZENZ = True
                    End If

                End If
                ' A numeric value of 1 stores 1 in this integer flag; anything else leaves 0.
                If InStr(1, strSuche, "StatusEmail=", 1) > 0 Then

                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        If CInt(d1) = 1 Then
                            G_bEmailbenachrichtigung = 1
                        End If
                    End If
                End If


                If InStr(1, strSuche, "AnzahlKonfigDateien=", 1) > 0 Then

                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        G_i_Anzahl_KonfigDateien = CInt(d1)
                    End If
                End If

                ' Taken as is, without trimming or checking that the folder exists.
                If InStr(1, strSuche, "EigenesDV=", 1) > 0 Then

                    G_EigenesDatenVerzeichnis = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)

                End If

                ' Can only switch the flag on; values other than 1 leave False.
                If InStr(1, strSuche, "NettoUmsatzimJournal=", 1) > 0 Then

                    d1 = Mid(strSuche, InStr(1, strSuche, "=", 1) + 1)
                    If IsNumeric(d1) Then
                        If CInt(d1) = 1 Then
                            G_NETTOZAHLEN_IM_JOURNAL = True
                        End If
                    End If

                End If

            End If

            ' The next line is read untrimmed; Nothing at end of file ends the loop.
            strSuche = datei.ReadLine
        Loop
        ' Runs after the scan, so program kind "S" turns visitor statistics off wherever the
        ' Besucherstatistik line appears in the file.
        If strWASFUEREINEPROGRAMMVERSION_HauptID = "S" Then bBesucherstatistik = False
        ' Joins server and database into one path. A server ending in "/" or "\" is joined
        ' directly. One containing "/" gets "/", otherwise "\" is used. Example: "C:\Daten" plus
        ' "kasse.mdb" gives "C:\Daten\kasse.mdb".
        strdatei = strHauptServer
        If Len(Trim(strdatei)) = 0 Then
            strHauptdatenbank = strHauptDatabase
        Else
            If Mid(strdatei, Len(strdatei), 1) = "/" Or Mid(strdatei, Len(strdatei), 1) = "\" Then
                strHauptdatenbank = strdatei & strHauptDatabase
            Else
                If InStr(strdatei, "/") > 0 Then
                    strHauptdatenbank = strdatei & "/" & strHauptDatabase
                Else
                    strHauptdatenbank = strdatei & "\" & strHauptDatabase
                End If
            End If

            ' A server with no database name gives no usable path, so the database is then
            ' reported missing.
            If Len(Trim(strHauptDatabase)) = 0 Then strHauptdatenbank = ""
        End If
        If Len(Trim(strHauptdatenbank)) = 0 Then
            bDBFehlt = True
        Else
            Try
                ' Dir returns the file name on a match and an empty string otherwise. An
                ' exception, for example from a malformed path, is also treated as a missing
                ' database.
                strSuche = Dir(strHauptdatenbank)
            Catch exp As Exception
                bDBFehlt = True
            End Try
            If bDBFehlt = False Then
                If strSuche = "" Then bDBFehlt = True
            End If
        End If
        ' The special-version flags are set only while G_bLicProt_aktiv is off; otherwise
        ' Regionalcode has no effect here. Each code must match the whole value exactly.
        If Not G_bLicProt_aktiv Then
            If UCase(strSpezialVersionen) = "JALVITEC--1" Then bJalvitec = True
            If UCase(strSpezialVersionen) = "SWOBLENOR++3" Then
                bStadtwerke_Oblenor = True
                bStadtwerke_Oblenor_Freischalt = True
            End If
            If UCase(strSpezialVersionen) = "GARREZA+-0" Then bGARREZA_Freischalt = True
            If UCase(strSpezialVersionen) = "IXRATOR55" Then bSchwarzwald = True
        End If

        ' After this, the backup folder never ends in a single trailing backslash, while the
        ' template folder below always gets one unless it falls back to strDataPfad.
        If Len(Trim(strImportSicherungsVerzeichnis)) = 0 Then strImportSicherungsVerzeichnis = strDataPfad & strGlobalText(1, 130)
        If Right(strImportSicherungsVerzeichnis, 1) = "\" Then
            strImportSicherungsVerzeichnis = Left(strImportSicherungsVerzeichnis, Len(strImportSicherungsVerzeichnis) - 1)
        End If
        If Len(Trim(strVorlagenVerzeichnis)) = 0 Then
            strVorlagenVerzeichnis = strDataPfad
        Else
            If Right(strVorlagenVerzeichnis, 1) <> "\" Then
                strVorlagenVerzeichnis = strVorlagenVerzeichnis & "\"
            End If
        End If

        ' A logged-in chief user always gets the full "11111" type, whatever the INI says.
        strChefBenutzerTyp = strBenutzerTyp
        If bChefhatsichangemeldet Then strChefBenutzerTyp = "11111"

        strLief1 = strLief1a
        strLief2 = strLief2a
        strRech1 = strRech1a
        strRech2 = strRech2a

        ' Replaces the word TAB, in any letter case, with a real tab character, so
        ' "Exporttrennzeichen=tab" yields vbTab. Any other value is used literally as the
        ' separator.
        If Not Ischnull(strImportTrennzeichen) Then
            If UCase(strImportTrennzeichen) = "TAB" Then strImportTrennzeichen = vbTab
        End If

        If Not Ischnull(strExportTrennzeichen) Then
            If UCase(strExportTrennzeichen) = "TAB" Then strExportTrennzeichen = vbTab
        End If

        If Not Ischnull(strGridExportTrennzeichen) Then
            If UCase(strGridExportTrennzeichen) = "TAB" Then strGridExportTrennzeichen = vbTab
        End If

        If Not Ischnull(str_SAP_Export_TrennZeichen) Then
            If UCase(str_SAP_Export_TrennZeichen) = "TAB" Then str_SAP_Export_TrennZeichen = vbTab
        End If

        If Not Ischnull(str_SAP_Bestell_Export_TrennZeichen) Then
            If UCase(str_SAP_Bestell_Export_TrennZeichen) = "TAB" Then str_SAP_Bestell_Export_TrennZeichen = vbTab
        End If


        ' Drops one trailing backslash so that callers can append "\" and a file name themselves.
        If Len(strImportPfad) > 0 Then
            If Right(strImportPfad, 1) = "\" Then strImportPfad = Left(strImportPfad, Len(strImportPfad) - 1)
        End If
        Finally
            ' Closing the reader also closes the FileStream it wraps, so the file is released even
            ' after a parsing error.
            datei.Close()
        End Try
        datei = Nothing
        stream = Nothing
        ' DB_Provider=0 gives Jet 4.0, anything else ACE 12.0. Parts 3 and 4 make the JRO compaction strings.
        G_DB_PROVIDER1 = "Provider=Microsoft." & IIf(Trim(str_ACE_JET) = "0", "Jet.OLEDB.4.0", "ACE.OLEDB.12.0") & ";Data Source="
        ' G_DB_PROVIDER1 ends in "Data Source=", so a database path must follow it directly. This
        ' part then takes a password, and Provider4 adds the engine type before the same password
        ' clause.
        G_DB_PROVIDER2 = ";Jet OLEDB:Database Password="
        G_DB_PROVIDER3 = G_DB_PROVIDER1
        G_DB_PROVIDER4 = ";Jet OLEDB:Engine Type=5" & G_DB_PROVIDER2
    End Sub


End Module
