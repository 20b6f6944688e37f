' Fenster der Menüpunkte Buchungen, DFÜ und Funktionen: sie gehören zu anderen Programmen
' und sind hier leer.

Public Class FormBuchungen
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "Buchungen"
    End Sub
End Class

Public Class FormDFUE
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "DFÜ"
    End Sub
End Class

Public Class FormFunktionen
    Inherits System.Windows.Forms.Form

    Public Sub New()
        Text = "Funktionen"
    End Sub
End Class
