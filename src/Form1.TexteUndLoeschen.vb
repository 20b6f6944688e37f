' Holds the main form's localized captions, grid-to-clipboard copying, form locking and a bulk
' delete on the sales table. TextBox_Form1 fills labels, buttons and menu items from the global
' text table, row 1, so every caption depends on that table being loaded first. Button14_Click
' refreshes through Button1_Click with bAbfrage cleared, asks for confirmation, and then deletes
' through OleDb every row that glbSQL selects in strGlobalAbverkaufsTabelle. While the delete
' runs, Sperren_Freigeben locks the form, and afterwards the view is refreshed the same way again.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports C1.Win.C1TrueDBGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form Designer generierter Code "

    ''' <summary>
    ''' Designer-declared controls whose captions and tooltips TextBox_Form1 sets; WithEvents lets
    ''' Handles clauses such as Button14.Click bind to them.
    ''' </summary>
    Friend WithEvents DateiToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DruckenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents GrafikToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents AuswahlAuswertungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeständeToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BuchungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents KassenbuchToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BestandsdatenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents WareneingangAusgangToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents FunktionenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BestellungenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MenüAnausToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents BeendenToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MKonfigurationToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MDFUEToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents MFiBuExportToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Button14 As System.Windows.Forms.Button

#End Region

    'Kontextmenu - Kopieren markierter Bereich
    Protected Sub ContextMenu1_Click(ByVal sender As System.Object, _
       ByVal e As System.EventArgs)
        ' The guard checks only selected rows, so a row selection with no selected columns still
        ' copies one empty line per row.
        If DGrid1.SelectedRows.Count > 0 Then
            Dim s As String = ""
            Dim index As Long
            Dim col As C1.Win.C1TrueDBGrid.C1DataColumn
            ' Builds a tab-separated block: a header of the selected column captions, then one
            ' line per selected row, with every cell, the last included, followed by a tab. For
            ' columns A and B and rows 0 and 3 this gives "A<tab>B<tab>" plus CRLF, then row 0's
            ' two cell texts, then row 3's.
            For Each col In DGrid1.SelectedCols
                s += col.Caption & vbTab
            Next
            s += vbCrLf
            For Each index In DGrid1.SelectedRows
                For Each col In DGrid1.SelectedCols
                    ' SelectedRows holds row indices, and CellText returns the displayed text of
                    ' that row in this column.
                    s += col.CellText(CInt(index)) & vbTab
                Next
                s += vbCrLf
            Next
            ' The whole block goes to the clipboard as plain text in a single call.
            Clipboard.SetDataObject(s)
        Else
            ' With no selected rows, only the message from text entry 157 is shown and the
            ' clipboard is left as it is.
            MsgBox(strGlobalText(1, 157))
        End If
    End Sub

    Public Sub Sperren_Freigeben(ByVal bwas As Boolean)
        ' Disabling the form also blocks input to all its child controls, which is how
        ' Button14_Click freezes the UI during the delete.
        Me.Enabled = bwas
    End Sub

    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Each time the form becomes active, input focus returns to ComboBox1.
        ComboBox1.Focus()
    End Sub

    Public Sub HilfeStarten(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs)
    End Sub

    ''' <summary>
    ''' Writes to the controls of the passed instance f rather than Me, with captions from fixed
    ''' column indices of row 1 of strGlobalText; the indices are not consecutive, so changing one
    ''' entry needs the matching index here.
    ''' </summary>
    Private Sub TextBox_Form1(ByVal f As Form1)
        f.Label1.Text = strGlobalText(1, 2)
        f.Label2.Text = strGlobalText(1, 3)
        f.Label10.Text = strGlobalText(1, 4)
        f.Label3.Text = strGlobalText(1, 5)
        f.Label9.Text = strGlobalText(1, 6)
        f.Label8.Text = strGlobalText(1, 7)
        f.Label7.Text = strGlobalText(1, 8)
        f.Button9.Text = strGlobalText(1, 9)
        f.Button8.Text = strGlobalText(1, 10)
        f.Button1.Text = strGlobalText(1, 11)
        f.Button14.Text = strGlobalText(1, 166)
        f.Label17.Text = strGlobalText(1, 257)

        f.BeendenToolStripMenuItem.Text = strGlobalText(1, 12)
        f.BeendenToolStripMenuItem.ToolTipText = strGlobalText(1, 13)
        f.ExportToolStripMenuItem.Text = strGlobalText(1, 14)
        f.ExportToolStripMenuItem.ToolTipText = strGlobalText(1, 15)
        f.DruckenToolStripMenuItem.Text = strGlobalText(1, 16)
        f.DruckenToolStripMenuItem.ToolTipText = strGlobalText(1, 17)
        f.GrafikToolStripMenuItem.Text = strGlobalText(1, 18)
        f.GrafikToolStripMenuItem.ToolTipText = strGlobalText(1, 19)
        f.BeständeToolStripMenuItem.Text = strGlobalText(1, 20)
        f.BeständeToolStripMenuItem.ToolTipText = strGlobalText(1, 21)
        f.MenüAnausToolStripMenuItem.Text = strGlobalText(1, 22)
        f.MenüAnausToolStripMenuItem.ToolTipText = strGlobalText(1, 23)
        f.MDFUEToolStripMenuItem.Text = strGlobalText(1, 24)
        f.MDFUEToolStripMenuItem.ToolTipText = strGlobalText(1, 25)
        f.FunktionenToolStripMenuItem.Text = strGlobalText(1, 26)
        f.FunktionenToolStripMenuItem.ToolTipText = strGlobalText(1, 27)
        f.MKonfigurationToolStripMenuItem.Text = strGlobalText(1, 28)
        f.MKonfigurationToolStripMenuItem.ToolTipText = strGlobalText(1, 29)
        f.ToolStripMenuItem1.Text = strGlobalText(1, 30)
        f.ToolStripMenuItem1.ToolTipText = strGlobalText(1, 31)
        ' The generic export caption is set first and then overridden per customer flag. If both
        ' flags are set, only bIxrefen's texts apply.
        f.MFiBuExportToolStripMenuItem.Text = strGlobalText(1, 171)
        f.MFiBuExportToolStripMenuItem.ToolTipText = strGlobalText(1, 172)
        If bIxrefen Then
            f.MFiBuExportToolStripMenuItem.Text = strGlobalText(1, 201)
            f.MFiBuExportToolStripMenuItem.ToolTipText = strGlobalText(1, 202)
        ElseIf bStadtwerke_Oblenor Then
            f.MFiBuExportToolStripMenuItem.Text = strGlobalText(1, 262)
            f.MFiBuExportToolStripMenuItem.ToolTipText = strGlobalText(1, 263)
        End If
        f.BuchungenToolStripMenuItem.Text = strGlobalText(1, 181)
        f.BuchungenToolStripMenuItem.ToolTipText = strGlobalText(1, 182)
        f.KassenbuchToolStripMenuItem.Text = strGlobalText(1, 183)
        f.KassenbuchToolStripMenuItem.ToolTipText = strGlobalText(1, 184)
        f.WareneingangAusgangToolStripMenuItem.Text = strGlobalText(1, 253)
        f.WareneingangAusgangToolStripMenuItem.ToolTipText = strGlobalText(1, 254)
        f.BestandsdatenToolStripMenuItem.Text = strGlobalText(1, 255)
        f.BestandsdatenToolStripMenuItem.ToolTipText = strGlobalText(1, 256)
        f.BestellungenToolStripMenuItem.Text = strGlobalText(1, 270)
        f.BestellungenToolStripMenuItem.ToolTipText = strGlobalText(1, 271)
        f.DateiToolStripMenuItem.Text = strGlobalText(1, 272)
        f.AuswahlAuswertungenToolStripMenuItem.Text = strGlobalText(1, 273)
    End Sub


    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        ' Button1_Click runs with bAbfrage cleared before the user is asked, and the flag is set
        ' back to True right after.
        bAbfrage = False
        Button1_Click(sender, e)
        bAbfrage = True
        ' AbortRetryIgnore (2) plus OkCancel (1) adds up to style 3, which is YesNoCancel, and
        ' DefaultButton3 makes Cancel the default, so only an explicit Yes starts the delete.
        If MsgBox(strGlobalText(1, 164), MsgBoxStyle.AbortRetryIgnore + MsgBoxStyle.OkCancel + MsgBoxStyle.DefaultButton3) = MsgBoxResult.Yes Then
            Sperren_Freigeben(False)
            Try
                Dim selectstring1 As String
                ' glbSQL is appended unchanged after the table name, so it decides which rows the
                ' DELETE removes, and an empty glbSQL leaves a DELETE with nothing after the table
                ' name.
                selectstring1 = "DELETE FROM " & strGlobalAbverkaufsTabelle & " " & glbSQL
                ' Builds the connection string from the provider prefix, the main database path,
                ' the provider suffix and the password, in that order.
                Dim myconnectionstring As String = G_DB_PROVIDER1 & strHauptdatenbank & G_DB_PROVIDER2 & strDBPass
                Dim myconnection As New OleDbConnection(myconnectionstring)
                Dim mycommand As New OleDbCommand(selectstring1, myconnection)
                Using myconnection
                    Using mycommand
                        myconnection.Open()
                        mycommand.UpdatedRowSource = UpdateRowSource.Both
                        ' ExecuteNonQuery returns the number of deleted rows, which is shown in
                        ' front of text entry 165.
                        MsgBox(mycommand.ExecuteNonQuery & " " & strGlobalText(1, 165))
                        myconnection.Close()
                        ' Setting the variable to Nothing does not stop disposal, because the
                        ' Using block keeps its own reference to the connection taken at entry.
                        myconnection = Nothing
                    End Using
                End Using
            Catch mye As Exception
                ' Any failure, whether in opening or in the delete, is shown only as its message
                ' text, and execution goes on to unlock the form.
                MsgBox(mye.Message)
            End Try

            ' This line is reached even when the delete throws, because the Catch handles the
            ' exception, so the form never stays locked.
            Sperren_Freigeben(True)
            ' Runs the same refresh as before the prompt, so the view shows the state after the
            ' delete.
            bAbfrage = False
            Button1_Click(sender, e)
            bAbfrage = True
        End If
    End Sub


End Class
