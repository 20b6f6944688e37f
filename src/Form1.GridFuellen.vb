' Fills objDSet1 through DatenFuellen with mode 1, then binds the main grid to the chosen table
' only if that fill succeeded.
Option Strict Off
Option Explicit On

Imports C1.Win.C1FlexGrid

Imports System
Imports C1.Win.C1TrueDBGrid

Partial Public Class Form1
    Inherits System.Windows.Forms.Form

    Friend WithEvents DGrid1 As C1.Win.C1TrueDBGrid.C1TrueDBGrid

    Function GridFuellen(strSQLAuswahl As String, strTabelle As String) As Boolean ' True/False: Tabelle hat Datensätze
        'strTabelle ist Anzeigetext für Hauptgrid !!!!
        Dim bHatDaten As Boolean

        ' The result also lands in the shared field bErg.
        bErg = DatenFuellen(strSQLAuswahl, strTabelle, 1)
        bHatDaten = False
        If bErg = True Then
            DGrid1.DataSource = objDSet1
            ' strTabelle must name a table in objDSet1.
            DGrid1.DataMember = strTabelle
            bHatDaten = True
            ' A filter failure is swallowed, so the result stays True.
            Try
                DGrid1.FilterActive = True
            Catch ex As Exception
            End Try

        End If

        Return bHatDaten
    End Function

End Class
