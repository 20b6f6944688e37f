''' <summary>
''' Startfenster: Form1_Load zeigt es mit Show, schreibt seine Statuszeilen in Label1 und Label2
''' und schliesst es mit Close.
''' </summary>
Public Class IntroForm
    Inherits System.Windows.Forms.Form

    Friend WithEvents Label1 As New Label With {.Location = New Point(20, 25), .Size = New Size(380, 20)}
    Friend WithEvents Label2 As New Label With {.Location = New Point(20, 55), .Size = New Size(380, 20)}

    Public Sub New()
        FormBorderStyle = FormBorderStyle.FixedSingle
        ControlBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 100)
        Text = "POS.expert"
        Controls.Add(Label1)
        Controls.Add(Label2)
    End Sub

End Class
