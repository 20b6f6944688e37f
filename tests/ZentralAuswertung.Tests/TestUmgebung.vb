Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Gemeinsame Hilfen der Tests: ein Thread für alle Fenster (wie im Programm), der Datenordner des
''' Programms (Application.StartupPath, den Form1_Load nimmt) mit frischen Dateien, und das Beantworten
''' modaler Fenster (MsgBox, Dialoge), die sonst den Test anhalten würden.
''' </summary>
Public Module TestUmgebung
    Private Fenster As Form
    ''' <summary>Texte der beantworteten Meldungen; andere Dialoge als "Dialog:Typ:Titel".</summary>
    Public Meldungen As New List(Of String)
    ''' <summary>Antworten auf die nächsten Meldungen; ohne Antwort gilt Nein.</summary>
    Public Antworten As New Queue(Of MsgBoxResult)
    ''' <summary>Sieht einen modalen Dialog an, bevor er geschlossen wird (True: schon erledigt).</summary>
    Public BeiDialog As Func(Of Form, Boolean)
    Private ReadOnly Erledigt As New HashSet(Of Form)
    ''' <summary>Die Kultur des Fenster-Threads (Mono gibt bei Invoke die des Aufrufers mit); wie SetzeLokal beim Start.</summary>
    Private Kultur As New Globalization.CultureInfo("de-DE")

    ''' <summary>Führt a auf dem Fenster-Thread aus und gibt dessen Fehler weiter.</summary>
    Public Sub UI(a As Action)
        If Fenster Is Nothing Then Starten()
        Dim fehler As Exception = Nothing
        Dim ergebnis = Fenster.BeginInvoke(New MethodInvoker(Sub()
                                             Thread.CurrentThread.CurrentCulture = Kultur
                                             Try
                                                 a()
                                             Catch ex As Exception
                                                 fehler = ex
                                             End Try
                                             Kultur = Thread.CurrentThread.CurrentCulture
                                         End Sub))
        If Not ergebnis.AsyncWaitHandle.WaitOne(TimeSpan.FromMinutes(2)) Then Throw New TimeoutException("Der Fenster-Thread antwortet nicht.")
        If fehler IsNot Nothing Then Throw New Exception(fehler.ToString(), fehler)
    End Sub

    Private Sub Starten()
        Dim bereit As New ManualResetEvent(False)
        Dim t As New Thread(Sub()
                                AddHandler Application.ThreadException, Sub(s, ev) Meldungen.Add("Ausnahme:" & ev.Exception.Message)
                                Fenster = New Form With {.ShowInTaskbar = False}
                                Dim h = Fenster.Handle
                                Dim uhr As New System.Windows.Forms.Timer With {.Interval = 100}
                                AddHandler uhr.Tick, AddressOf Beantworten
                                uhr.Start()
                                bereit.Set()
                                Application.Run(New ApplicationContext())
                            End Sub)
        t.IsBackground = True
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        bereit.WaitOne()
    End Sub

    Private Sub Beantworten(sender As Object, e As EventArgs)
        Try
            DialogeBeantworten()
        Catch ex As Exception
            Meldungen.Add("Fehler:" & ex.Message)
        End Try
    End Sub

    Private Sub DialogeBeantworten()
        For Each f As Form In Application.OpenForms.Cast(Of Form)().ToList()
            If Not f.Modal OrElse Not f.Visible OrElse Erledigt.Contains(f) Then Continue For
            Erledigt.Add(f)
            If f.GetType().Name = "MessageBoxForm" Then
                Dim feld = f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                Meldungen.Add(If(feld Is Nothing, f.Text, CStr(feld.GetValue(f))))
                f.DialogResult = If(Antworten.Count > 0, CType(Antworten.Dequeue(), DialogResult), DialogResult.No)
            ElseIf BeiDialog Is Nothing OrElse Not BeiDialog(f) Then
                Meldungen.Add("Dialog:" & f.GetType().Name & ":" & f.Text)
                f.DialogResult = DialogResult.Cancel
                f.Close()
            End If
        Next
    End Sub

    ''' <summary>Wartet (mit Nachrichtenschleife), bis die Bedingung gilt; False nach der Zeit.</summary>
    Public Function WartenBis(bedingung As Func(Of Boolean), Optional sekunden As Integer = 20) As Boolean
        Dim ende = Now.AddSeconds(sekunden)
        While Now < ende
            Dim ok As Boolean
            UI(Sub() ok = bedingung())
            If ok Then Return True
            Thread.Sleep(100)
        End While
        Return False
    End Function

    ''' <summary>
    ''' Legt die Programmdateien (ZAM.ini, ZAMText.ini, Auswahl.csv, ZAMDB.mdb) frisch in den Ordner des
    ''' Programms, leert Import und Sicherungen und liest Texte und Einstellungen wie der Start.
    ''' Der Ordner des Programms ist Application.StartupPath, unter dotnet test der des Testhosts.
    ''' </summary>
    Public Function Datenordner() As String
        Dim ordner = Application.StartupPath & "\"
        For Each d In {"Import", "ImportSicherung", "DBSicherung"}
            If Directory.Exists(ordner & d) Then Directory.Delete(ordner & d, True)
            Directory.CreateDirectory(ordner & d)
        Next
        For Each datei In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory & "/Programm")
            File.Copy(datei, ordner & Path.GetFileName(datei), True)
        Next
        Meldungen.Clear()
        Antworten.Clear()
        BeiDialog = Nothing
        Directory.SetCurrentDirectory(ordner)
        strDataPfad = ordner
        strCurrentPfad = ordner
        ' Wie ein neuer Programmstart: INILesen setzt die Lizenzfelder nur, wenn ZAM.ini sie hat.
        Array.Clear(strFreischalt, 0, strFreischalt.Length)
        UI(Sub()
               TextBoxLaden()
               INILesen()
           End Sub)
        Return ordner
    End Function

    ''' <summary>Führt SQL auf der Datenbank des Programms aus (Testdaten anlegen, Ergebnis lesen).</summary>
    Public Function Sql(befehl As String) As DataTable
        Using con As New Mono.Data.Sqlite.SqliteConnection("Data Source=" & Application.StartupPath & "/ZAMDB.mdb")
            con.Open()
            Using cmd = con.CreateCommand()
                cmd.CommandText = befehl
                Dim t As New DataTable
                Using r = cmd.ExecuteReader()
                    t.Load(r)
                End Using
                Return t
            End Using
        End Using
    End Function
End Module
