' Repositions the grid and side panels whenever the form is resized, unless the global shutdown
' flag is set: Panel1 and Panel3 sit at the right edge below the menu, and DGrid1 fills the
' remaining width and height.
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports C1.Win.C1TrueDBGrid
Imports System.Net.Mail
Imports System.Drawing
Imports System.Threading.Thread
Imports System.ComponentModel
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Management
Imports VB = Microsoft.VisualBasic

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

#Region "Designer-Komponenten"
    Friend WithEvents InfoPanel As System.Windows.Forms.Panel
    Friend WithEvents ZAM_Menu As System.Windows.Forms.MenuStrip
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents StatusBar1 As System.Windows.Forms.StatusBar
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
#End Region

#Region "Form Sizing + DGrid1"

    Private Sub DGrid1_FirstRowChange(sender As Object, e As C1.Win.C1TrueDBGrid.SplitEventArgs) Handles DGrid1.FirstRowChange

    End Sub

    Private Sub Form1_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        If Not G_PROGRAMM_WIRD_GLEICH_BEENDET Then FormSizing(Me)
    End Sub

    Sub FormSizing(F As Form1)
        ' Suspending layout until ResumeLayout batches all the position and size changes below
        ' into one layout pass.
        F.SuspendLayout()
        'Breite
        F.Panel1.Left = F.Width - F.Panel1.Width - G_iAUSWERTUNGSPOSHORIZ
        F.Panel3.Left = F.Width - F.Panel3.Width - G_iAUSWERTUNGSPOSHORIZ
        ' Example: form width 1000, Panel1 width 200 and offset 20 give Panel1 a left of 780 and
        ' DGrid1 a width of 780, so a grid starting at left 0 ends where Panel1 begins.
        F.DGrid1.Width = F.Width - F.Panel1.Width - G_iAUSWERTUNGSPOSHORIZ
        'truedbgrid
        F.DGrid1.Top = F.ZAM_Menu.Height
        F.Panel1.Top = F.ZAM_Menu.Height
        F.Panel3.Top = F.ZAM_Menu.Height
        'Höhe
        F.DGrid1.Height = F.Height - F.StatusBar1.Height - F.ZAM_Menu.Height - G_iAUSWERTUNGSPOSVERT
        ' InfoPanel is stretched over the whole form on every resize.
        F.InfoPanel.Left = 0
        F.InfoPanel.Top = 0
        F.InfoPanel.Width = F.Width
        F.InfoPanel.Height = F.Height
        F.ResumeLayout()
    End Sub

#End Region

End Class
