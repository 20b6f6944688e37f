Public Class StartTests
    <Fact>
    Public Sub Start_liest_ZAMText_und_ZAM_ini()
        Datenordner()
        Assert.False(String.IsNullOrEmpty(strGlobalText(1, 2)))
        Assert.EndsWith("ZAMDB.mdb", strHauptdatenbank)
        Assert.True(File.Exists(strHauptdatenbank.Replace("\", "/")))
    End Sub
End Class
