''' <summary>
''' Kassenbuch: lists the rows of table Kassenbuecher. A double-click on a row puts its values,
''' joined by ";" in the table's column order (field 1 Filiale, field 5 Datum), into
''' G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15 and opens the day journal Form15.
''' </summary>
Public Class FormKassenbuch
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView1 As New DataGridView With {.Name = "DataGridView1", .Dock = DockStyle.Fill, .ReadOnly = True, .AllowUserToAddRows = False, .SelectionMode = DataGridViewSelectionMode.FullRowSelect}

    Public Sub New()
        Text = strZAMTitel & strProdVers & " - " & strGlobalText(1, 183)
        ClientSize = New Size(900, 500)
        Controls.Add(DataGridView1)
    End Sub

    Private Sub FormKassenbuch_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DSammler As New Datenzugriff.DatenSammler
        DSammler.Datenbank = strHauptdatenbank
        DSammler.Tabelle = "Kassenbuecher"
        DSammler.SQLVerbindung = "select * from Kassenbuecher"
        DSammler.AnzeigeObj = DataGridView1
        DSammler.Verbinden()
    End Sub

    Private Sub DataGridView1_CellDoubleClick(ByVal sender As Object, ByVal e As DataGridViewCellEventArgs) Handles DataGridView1.CellDoubleClick
        If e.RowIndex < 0 Then Exit Sub
        Dim Zeile As DataRowView = DataGridView1.Rows(e.RowIndex).DataBoundItem
        G_ANGEKLICKTE_KASSENBUCHZEILE_FUER_FORM15 = String.Join(";", Zeile.Row.ItemArray)
        Dim F As New Form15
        F.Show()
    End Sub

End Class
