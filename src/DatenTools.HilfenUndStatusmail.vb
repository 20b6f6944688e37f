' Module-level helpers for checking text-box input, converting null-like values, trimming strings
' and counting columns, plus environment queries (data directory, a number derived from network
' adapter addresses, OS architecture, dealer licence lookup) and a status e-mail sender. The
' functions do not call one another. Several rely on Ischnull and on module-wide globals such as
' the dealer serial table and the e-mail flags. Option Compare Text makes string comparisons with
' = in this file case-insensitive, which affects the type names, the serial lookup and the
' separator count.
Option Compare Text
Option Strict Off
Option Explicit On

Imports System.Data.OleDb
Imports JRO
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports System.Security.AccessControl
Imports System.Net.NetworkInformation
Imports System.Net
Imports System.Net.Sockets
Imports System.Management
Imports C1.Win.C1Chart

Partial Module DatenTools

    'SYSTEM
    Public bStadtwerke_Oblenor As Boolean
    ''' <summary>
    ''' Returns the box text if it passes the check named by strTyp ("Datum", "Zahl", or "iZahl" for
    ''' whole numbers). On failure it warns, clears and refocuses the box and returns an empty
    ''' string, so callers cannot tell a rejected entry from an allowed empty one. Any other strTyp
    ''' passes the text through unchecked.
    ''' </summary>
    Public Function Pruefe_Eingabe_Oder_Leer(ByVal objTextfeld As System.Windows.Forms.TextBox, ByVal strTyp As String, ByVal Leer_ok As String) As String
        Dim strEingabe As String
        strEingabe = objTextfeld.Text
        ' Empty text is accepted only with the flag "Leer_ok"; otherwise an empty box goes on to
        ' the checks below and fails them.
        If Ischnull(objTextfeld.Text) And Leer_ok = "Leer_ok" Then
            strEingabe = ""
        Else
            If UCase(strTyp) = UCase("Datum") Then
                If Not IsDate(objTextfeld.Text) Then
                    MsgBox(strGlobalText(5, 57), MsgBoxStyle.Exclamation)
                    objTextfeld.Text = ""
                    objTextfeld.Focus()
                    Pruefe_Eingabe_Oder_Leer = ""
                    Exit Function
                End If
            ElseIf UCase(strTyp) = UCase("Zahl") Or UCase(strTyp) = UCase("iZahl") Then
                If Not IsNumeric(objTextfeld.Text) Then
                    MsgBox(strGlobalText(5, 58), MsgBoxStyle.Exclamation)
                    objTextfeld.Text = ""
                    objTextfeld.Focus()
                    Pruefe_Eingabe_Oder_Leer = ""
                    Exit Function
                Else
                    If UCase(strTyp) = UCase("iZahl") Then
                        ' Rejects numeric text with a fractional part: text converting to 3.5 is
                        ' compared with Int 3 and fails, while 3 passes. The conversion follows
                        ' the current culture's decimal separator.
                        If CType(objTextfeld.Text, Double) <> Int(CType(objTextfeld.Text, Double)) Then
                            MsgBox(strGlobalText(5, 58), MsgBoxStyle.Exclamation)
                            objTextfeld.Text = ""
                            objTextfeld.Focus()
                            Pruefe_Eingabe_Oder_Leer = ""
                            Exit Function
                        End If
                    End If
                End If
            End If
        End If

        Pruefe_Eingabe_Oder_Leer = strEingabe
    End Function
    Public Function NixNullString(ByVal txt As Object) As String
        '--- gibt in einem Übergabe-String die null-Zeichen zurück
        If Not Ischnull(txt) Then NixNullString = txt Else NixNullString = ""
    End Function
    ''' <summary>
    ''' Nested single-line If: non-null numeric input returns its value, and both non-null
    ''' non-numeric input and null return 0.
    ''' </summary>
    Public Function NixNullZahl(ByVal txt As Object) As Double
        '--- gibt bei einem Übergabe-String die null-Zeichen zurück
        If Not Ischnull(txt) Then If IsNumeric(txt) Then NixNullZahl = txt Else NixNullZahl = 0 Else NixNullZahl = 0
    End Function
    ''' <summary>
    ''' IArt = 1 yields the program start path. Otherwise the start path is used when
    ''' G_EigenesDatenVerzeichnis counts as null, else the DataDir registry value with "ZAM"
    ''' appended directly. A DataDir of "D:\Daten\" gives "D:\Daten\ZAM", and one without a trailing
    ''' backslash gets no separator.
    ''' </summary>
    Public Function HoleAktuellesVerzeichnis(IArt As Integer) As String

        Dim strDatenverzeichnis As String = "LEER"

        G_EigenesDatenVerzeichnis = ""

        If IArt = 1 Then
            HoleAktuellesVerzeichnis = Application.StartupPath
        Else
            If Ischnull(G_EigenesDatenVerzeichnis) Then
                HoleAktuellesVerzeichnis = Application.StartupPath
            Else
                strDatenverzeichnis = My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\App Paths\ZAM_D", "DataDir", Nothing)

                If Ischnull(strDatenverzeichnis) Then
                    HoleAktuellesVerzeichnis = Application.StartupPath
                Else
                    HoleAktuellesVerzeichnis = strDatenverzeichnis & "ZAM"
                End If

            End If
        End If

    End Function
    Public Function Trim_Spezial(Inputwert As Object) As String
        '********************************************************
        '** Funktion löscht führende und hintere Leerzeichen
        '** sowie führende Null-Zeichen
        '********************************************************
        Dim PrintText As String, i As Long, HArrayText As String
        Dim strAnfang As Boolean
        '-------------------------
        If Ischnull(Inputwert) Then
            Trim_Spezial = ""
            Exit Function
        End If

        Inputwert = Trim(Inputwert)
        HArrayText = ""
        strAnfang = False

        ' After Trim, leading Nul characters and spaces are dropped until the first other
        ' character; from then on strAnfang keeps everything, so Chr(0) & " AB" & Chr(0) becomes
        ' "AB" & Chr(0).
        For i = 1 To Len(Inputwert)

            If ((Asc(Mid(Inputwert, i, 1)) <> 32) And (Asc(Mid(Inputwert, i, 1)) <> 0)) Or strAnfang Then
                HArrayText = HArrayText & Mid(Inputwert, i, 1)
                strAnfang = True
            End If

        Next i

        Trim_Spezial = HArrayText

    End Function
    Public Function LoescheVerzeichnisZeichen(Pfad As Object) As String
        '--- entfernt ein abschließendes Verzeichniszeichen
        If Not (Ischnull(Pfad)) Then
            ' Only one trailing slash or backslash is removed, so "C:\Daten\\" becomes
            ' "C:\Daten\".
            If Right(Pfad, 1) = "/" Or Right(Pfad, 1) = "\" Then
                LoescheVerzeichnisZeichen = Left(Pfad, Len(Pfad) - 1)
            Else
                LoescheVerzeichnisZeichen = Pfad
            End If
        Else
            LoescheVerzeichnisZeichen = ""
        End If
    End Function
    ''' <summary>
    ''' Adds up the character codes of the hex text of the physical address of each interface that
    ''' is up and neither loopback nor tunnel. The sum depends on which adapters are up, not on
    ''' their order; for example, an address text "0A" contributes 48 + 65 = 113.
    ''' </summary>
    Public Function Hole_MAC() As Long
        Dim gli As Integer
        Dim gl As Long = 0
        Dim str As String

        For Each ni As NetworkInterface In System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces()
            If ni.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso ni.NetworkInterfaceType <> NetworkInterfaceType.Tunnel Then
                ni.Name.ToString()

                If UCase(ni.OperationalStatus.ToString()) = "UP" Then
                    str = ni.GetPhysicalAddress().ToString()
                    For gli = 1 To Len(str)
                        gl = gl + Asc(Mid(str, gli, 1))
                    Next

                End If
            End If
        Next

        Return gl

    End Function
    Public Function GetOSArchitecture() As String

        Dim properties As PropertyData
        Dim propertyName As String = "OSArchitecture"
        ' Returned when no instance exposes OSArchitecture; any WMI error, including one from a
        ' null property value, yields an empty string instead.
        Dim result As String = "32-bit"

        Try

            Using objClass As New ManagementClass("Win32_OperatingSystem")
                ' Exit For leaves only the property loop, so with several instances the last one's
                ' value wins.
                For Each queryObj As ManagementObject In objClass.GetInstances()
                    For Each properties In queryObj.Properties
                        If properties.Name = propertyName Then
                            result = properties.Value.ToString()
                            Exit For
                        End If
                    Next
                Next
            End Using

        Catch ex As Exception
            result = String.Empty
        End Try

        Return result

    End Function
    ''' <summary>
    ''' Scans rows 1 to the count stored at G_HAENDLERSERIENNUMMERN(0, 0), comparing column 1 with
    ''' SNR case-insensitively. A match builds the text from columns 3 and 2 and sets
    ''' G_HAENDLERSERIENNUMMERAKTIV. The flag is reset first, the last matching row wins, and no
    ''' match returns an empty string.
    ''' </summary>
    Public Function HoleHaendlerLizenz(SNR As String) As String

        Dim strLizenz As String = ""
        Dim lzaehler As Long

        G_HAENDLERSERIENNUMMERAKTIV = False

        For lzaehler = 1 To G_HAENDLERSERIENNUMMERN(0, 0)

            If G_HAENDLERSERIENNUMMERN(lzaehler, 1) = SNR Then
                strLizenz = "Händlerlizenz - " & G_HAENDLERSERIENNUMMERN(lzaehler, 3) & ", " & G_HAENDLERSERIENNUMMERN(lzaehler, 2)
                G_HAENDLERSERIENNUMMERAKTIV = CBool(True)
            End If
        Next lzaehler

            HoleHaendlerLizenz = strLizenz

    End Function
    ''' <summary>
    ''' Sends one status message only when G_bEmailbenachrichtigung is set. Returns an empty string
    ''' after a successful send, a text with error number, message and stack trace on failure, and
    ''' Nothing when notifications are off.
    ''' </summary>
    Public Function Sende_Mail_SMTP(StrErgebnis As String, StrMeldung As String) As String

        If G_bEmailbenachrichtigung Then


            Dim iVariableNichtDirektnutzen As Integer = 83
            iVariableNichtDirektnutzen = iVariableNichtDirektnutzen - 59

            Sende_Mail_SMTP = ""

            Dim STRRKG As String

            Dim Supportmail As New Net.Mail.MailMessage()

            Dim myCred As New Net.NetworkCredential

            myCred.UserName = "status@mail.example"

            iVariableNichtDirektnutzen = iVariableNichtDirektnutzen / 2
            iVariableNichtDirektnutzen = iVariableNichtDirektnutzen + 2

            myCred.Password = "PASSWORT_PLATZHALTER" & iVariableNichtDirektnutzen


            Supportmail.IsBodyHtml = False

            Dim mySmtpClient As New Net.Mail.SmtpClient

            mySmtpClient.DeliveryMethod = Net.Mail.SmtpDeliveryMethod.Network
            ' With port 587 and EnableSsl, SmtpClient upgrades the connection via STARTTLS before
            ' authenticating with the explicit credentials.
            mySmtpClient.EnableSsl = True
            mySmtpClient.Host = "smtp.1und1.de"
            mySmtpClient.Port = 587
            mySmtpClient.UseDefaultCredentials = False
            mySmtpClient.Credentials = myCred

            Try
                Supportmail.From = New Net.Mail.MailAddress("status@mail.example")
                Supportmail.To.Add("status@mail.example")
                STRRKG = ""
                ' The subject prefix comes from the first set flag in this order, so at most one
                ' prefix is used; with no flag set the prefix stays empty.
                If bFENVIRO Then
                    STRRKG = "GARREZA-(" & strWASFUEREINEPROGRAMMVERSION_HauptID & "/" & iWASFUEREINEPROGRAMMVERSION_NebenID & ")-"
                ElseIf bSchwarzwald Then
                    STRRKG = "Ixrator-"
                ElseIf bJalvitec Then
                    STRRKG = "Calrerio-"
                ElseIf bStadtwerke_Oblenor Then
                    STRRKG = "Stadtwerke Oblenor-"
                End If

                Supportmail.Subject = STRRKG & "ZAM-Status für " & strFreischalt(1) & ": " & StrErgebnis

                Supportmail.Body = StrMeldung
                mySmtpClient.Send(Supportmail)
            Catch ex As Exception
                Sende_Mail_SMTP = Err.Number & ": " & ex.Message & "/" & ex.StackTrace.ToString
            Finally
                mySmtpClient.Dispose()
                Supportmail.Dispose()
            End Try

        End If

    End Function
    ''' <summary>
    ''' Returns the field count, the number of separators plus one: "a;b;;c" with ";" gives 4, and
    ''' an empty line gives 1. Each step compares one character, so a multi-character separator
    ''' never matches, and separators inside quotes are counted too.
    ''' </summary>
    Public Function SpaltenInDatensatz(strZeile As String, strTZ As String) As Long
        '*******************************************************
        Dim lzaehler As Long, lsp As Long
        '--------------------------
        lsp = 1
        For lzaehler = 1 To Len(strZeile)
            If Mid(strZeile, lzaehler, 1) = strTZ Then
                lsp = lsp + 1
            End If
        Next lzaehler
        SpaltenInDatensatz = lsp
    End Function


End Module
