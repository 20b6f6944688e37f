Public Class TexteLizenzTests

    ' Die Summen-Aliase gehen ungeklammert ins SQL (Form1, Form3, Form9, FormN1, FormN2) und die
    ' Spaltenformate suchen die Spalten unter den Überschriften aus Auswahl.csv.
    <Fact>
    Public Sub Aliase_sind_SQL_Namen_und_Formatspalten_sind_Auswahlspalten()
        Datenordner()
        UI(Sub() FuelleAuswahl())
        For Each t In {"1,103", "1,104", "1,105", "1,106", "1,107", "1,108", "1,185", "1,187", "1,215", "2,73", "2,74", "2,75", "2,76", "2,77", "2,78", "7,73", "7,74", "8,74", "8,75", "8,76"}
            Assert.Matches("^[A-Za-z]+$", strGlobalText(CInt(t.Split(","c)(0)), CInt(t.Split(","c)(1))))
        Next
        For Each z In {6, 7, 8, 9, 10, 11, 12, 13, 18, 19, 20, 28}
            Assert.Equal(Auswahl(z, 1), strGlobalText(1, 74 + z))
        Next
        Assert.Equal(Auswahl(17, 1), strGlobalText(1, 64))
        Assert.Contains(strGlobalText(9, 41), Enumerable.Range(2, 17).Select(Function(z) FAuswahl(z, 1)))
        Assert.Contains(strGlobalText(10, 38), Enumerable.Range(2, 22).Select(Function(z) GAuswahl(z, 1)))
    End Sub
End Class
