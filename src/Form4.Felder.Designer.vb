Partial Class Form4
    Inherits System.Windows.Forms.Form

    Friend WithEvents chkNettoJournalwerte As System.Windows.Forms.CheckBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
End Class
