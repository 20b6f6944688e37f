Option Compare Text

Imports System.IO

Partial Module DatenTools

    ''' <summary>
    ''' Fills the field catalogues from Auswahl.csv next to the program: Auswahl (Form1, 5
    ''' columns), BAuswahl (Form3), EAuswahl (Form9), FAuswahl (FormN1) and GAuswahl (FormN2), 3
    ''' columns each. Line format: list letter;row;column 1;column 2;... (A, B, E, F, G). Column 1
    ''' is the caption, column 2 a second caption, column 3 the SQL field; Auswahl column 4 is the
    ''' field of the inner query and column 5 that of the outer query. Every entry the file does
    ''' not name stays "", never Nothing.
    ''' </summary>
    Public Sub FuelleAuswahl()
        Dim objReader As StreamReader
        Dim strZeile As String
        Dim iZeile, iSpalte As Integer
        Dim Liste(,) As String

        For Each Liste In New String()(,) {Auswahl, BAuswahl, CAuswahl, DAuswahl, EAuswahl, FAuswahl, GAuswahl}
            For iZeile = 0 To Liste.GetUpperBound(0)
                For iSpalte = 0 To Liste.GetUpperBound(1)
                    Liste(iZeile, iSpalte) = ""
                Next
            Next
        Next

        Try
            objReader = New StreamReader(strCurrentPfad & "Auswahl.csv", System.Text.Encoding.Default)
        Catch ex As Exception
            MsgBox("Fehler beim Einlesen der Auswahl.csv: " & ex.Message)
            Exit Sub
        End Try

        strZeile = objReader.ReadLine()
        While strZeile IsNot Nothing
            Select Case HoleEintrag(strZeile, 1, ";")
                Case "A" : Liste = Auswahl
                Case "B" : Liste = BAuswahl
                Case "E" : Liste = EAuswahl
                Case "F" : Liste = FAuswahl
                Case "G" : Liste = GAuswahl
                Case Else : Liste = Nothing
            End Select
            If Liste IsNot Nothing Then
                iZeile = CInt(HoleEintrag(strZeile, 2, ";"))
                For iSpalte = 1 To Liste.GetUpperBound(1)
                    Liste(iZeile, iSpalte) = HoleEintrag(strZeile, iSpalte + 2, ";")
                Next
            End If
            strZeile = objReader.ReadLine()
        End While
        objReader.Close()
    End Sub

End Module
