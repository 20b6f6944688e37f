''' <summary>
''' Checks the program start: Datenordner alone must load the texts from ZAMText and point the main
''' database to an existing ZAMDB.mdb; with a bare file name in the Datenbank setting, a re-read of
''' the settings and a new window must still reach a title ending in the database name, without
''' messages.
''' </summary>
Public Class StartTests
    <Fact>
    Public Sub Start_liest_ZAMText_und_ZAM_ini()
        Datenordner()
        Assert.False(String.IsNullOrEmpty(strGlobalText(1, 2)))
        Assert.EndsWith("ZAMDB.mdb", strHauptdatenbank)
        Assert.True(File.Exists(strHauptdatenbank.Replace("\", "/")))
    End Sub

    ' Datenbank= ohne Ordner: der Server-Teil bleibt leer, der Start läuft bis zum Titel mit der Datenbank.
    <Fact>
    Public Sub Start_mit_Datenbank_ohne_Ordner()
        Dim ini = Datenordner() & "ZAM.ini"
        ' Rewrites only the Datenbank line and keeps every other setting as copied.
        File.WriteAllLines(ini, File.ReadAllLines(ini).Select(Function(z) If(z.StartsWith("Datenbank="), "Datenbank=ZAMDB.mdb", z)))
        UI(Sub()
               INILesen()
               Dim f As New Form1
               f.Show()
               Assert.EndsWith(" - ZAMDB.mdb", f.Text)
               f.Close()
           End Sub)
        Assert.Empty(Meldungen)
    End Sub
End Class
