' Runs one database round trip against SQL Server when the MSDE flag is set, and otherwise against
' an OLE DB source. Callers set Datenbank, Tabelle and SQLVerbindung, and optionally AnzeigeObj
' and Anzahlberechnen, then call Verbinden. Verbinden opens a connection, either fills a DataSet
' or executes a DELETE, UPDATE or INSERT, optionally binds and counts the result, and closes the
' connection again. Loeschen, NeueZeile and AdapUpdate then work on the table that Verbinden
' loaded. They write changes back through the adapter and command builder that Verbinden created.
' Errors are shown in a message box and reported through bDatFehler and a False return.
Option Compare Text

Public Class Datenzugriff

    ''' <summary>
    ''' All state is held in public fields, and the adapter and command are built from SQLVerbindung
    ''' inside Verbinden, so a new SQL text only takes effect after Verbinden is called again.
    ''' </summary>
    Class DatenSammler
        Public strAktDB As String
        Public strAktTabelle As String
        Public strSQLConnection As String
        Public bDatFehler As Boolean
        'Access        
        Public objConn As OleDb.OleDbConnection
        Public objCmd As OleDb.OleDbCommand
        Public objDAdapter As OleDb.OleDbDataAdapter
        'SQL-Server
        Public SQL_objConn As SqlClient.SqlConnection
        Public SQL_objCmd As SqlClient.SqlCommand
        Public SQL_objDAdapter As SqlClient.SqlDataAdapter

        Public objDSet As DataSet
        Public ObjAnzeige
        Public iAnzahl As Integer
        Public bAnzahl As Boolean

        Property Datenbank() As String
            Get
                Datenbank = strAktDB
            End Get
            Set(ByVal Value As String)
                strAktDB = Value
                ' Setting a database clears the error flag left by an earlier failed Verbinden.
                bDatFehler = False
            End Set
        End Property

        Property Tabelle() As String
            Get
                Tabelle = strAktTabelle
            End Get
            Set(ByVal Value As String)
                strAktTabelle = Value
            End Set
        End Property

        ''' <summary>
        ''' ObjAnzeige is late-bound, so any object that has datasource and DataMember members can
        ''' be passed, such as a grid.
        ''' </summary>
        WriteOnly Property AnzeigeObj()
            Set(ByVal value)
                ObjAnzeige = value
            End Set
        End Property

        ''' <summary>
        ''' While this is False, AnzahlDS stays 0 after Verbinden, for queries as well as for change
        ''' statements.
        ''' </summary>
        WriteOnly Property Anzahlberechnen()
            Set(ByVal value)
                bAnzahl = value
            End Set
        End Property

        ReadOnly Property AnzahlDS() As Integer
            Get
                AnzahlDS = iAnzahl
            End Get
        End Property

        Property SQLVerbindung() As String
            Get
                SQLVerbindung = strSQLConnection
            End Get
            Set(ByVal value As String)
                strSQLConnection = value
            End Set
        End Property

        Property DatFehler() As String
            Get
                ' CStr yields the text "True" or "False".
                DatFehler = CStr(bDatFehler)
            End Get
            Set(ByVal value As String)
                bDatFehler = value
            End Set
        End Property

        ''' <summary>
        ''' Returns True when the statement ran; on an error it shows the message, sets bDatFehler
        ''' and returns False.
        ''' </summary>
        Function Verbinden() As Boolean
            Dim strConn As String


            If MSDE = True Then
                Dim strConn1 As String
                strConn1 = "Provider=SQLOLEDB.1;Integrated Security=SSPI;Persist Security Info=False;Initial Catalog=SQLZAM;Data Source=dbserver.example\VSdotNET"
                strConn = strSQLConnGlb
                ' strHauptServer falls back to (local) when it is blank; e.g. server "" and
                ' database "X" gives "Data source= (local); Initial Catalog= X;Integrated
                ' Security=SSPI".
                strConn = "Data source= " & If(Len(Trim(strHauptServer)) > 0, strHauptServer, "(local)") & "; Initial Catalog= " & strHauptDatabase & ";Integrated Security=SSPI"
                SQL_objConn = New System.Data.SqlClient.SqlConnection(strConn)
                SQL_objConn.Open()
                ' The same SQL text serves as the command for change statements and as the
                ' adapter's select command.
                SQL_objCmd = New System.Data.SqlClient.SqlCommand(strSQLConnection, SQL_objConn)
                SQL_objDAdapter = New System.Data.SqlClient.SqlDataAdapter(strSQLConnection, SQL_objConn)
                Dim cb As System.Data.SqlClient.SqlCommandBuilder
                ' The command builder derives insert, update and delete commands from the select
                ' text for Loeschen and AdapUpdate; AddWithKey also loads the primary key, which
                ' those commands and LoadDataRow need.
                cb = New System.Data.SqlClient.SqlCommandBuilder(SQL_objDAdapter)
                SQL_objDAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            Else

                strConn = G_DB_PROVIDER1 & strAktDB & G_DB_PROVIDER2 & strDBPass

                objConn = New OleDb.OleDbConnection(strConn)
                objConn.Open()
                objCmd = New OleDb.OleDbCommand(strSQLConnection, objConn)
                objDAdapter = New OleDb.OleDbDataAdapter(strSQLConnection, objConn)
                Dim cb As OleDb.OleDbCommandBuilder
                cb = New OleDb.OleDbCommandBuilder(objDAdapter)
                objDAdapter.MissingSchemaAction = MissingSchemaAction.AddWithKey
            End If


            ' The DataSet is named after the table, and objTMPDSet refers to this same instance.
            objDSet = New DataSet(strAktTabelle)

            objTMPDSet = objDSet


            Try
                ' Option Compare Text makes these comparisons case-insensitive; e.g. "update t set
                ' a=1" counts as a change statement and is not filled.
                If UCase(Left(strSQLConnection, 6)) = "DELETE" Or UCase(Left(strSQLConnection, 6)) = "UPDATE" Or UCase(Left(strSQLConnection, 6)) = "INSERT" Then
                    ' Änderungen laufen nur einmal, mit ExecuteNonQuery weiter unten.
                ElseIf MSDE = True Then
                    SQL_objDAdapter.Fill(objDSet, strAktTabelle)
                Else
                    objDAdapter.Fill(objDSet, strAktTabelle)
                End If
            Catch objUeberlauf As Exception
                MsgBox(objUeberlauf.Message)
                bDatFehler = True
                ' The connection is closed here because this path returns before the second Try
                ' and its Finally.
                Trennen()
                Return False
            End Try

            Try
                If UCase(Left(strSQLConnection, 6)) = "DELETE" Or _
                    UCase(Left(strSQLConnection, 6)) = "UPDATE" Or _
                    UCase(Left(strSQLConnection, 6)) = "INSERT" Then

                    If MSDE = True Then
                        ' ExecuteNonQuery returns the number of affected rows, which is kept only
                        ' when bAnzahl is True.
                        iAnzahl = SQL_objCmd.ExecuteNonQuery
                    Else
                        iAnzahl = objCmd.ExecuteNonQuery
                    End If

                    If bAnzahl = False Then
                        iAnzahl = 0
                    End If
                Else
                    If ObjAnzeige IsNot Nothing Then
                        ObjAnzeige.datasource = objDSet
                        ObjAnzeige.DataMember = strAktTabelle
                    End If

                    ' objTabelle keeps the loaded table for Loeschen, NeueZeile and AdapUpdate;
                    ' after a change statement it is not reassigned.
                    objTabelle = objDSet.Tables(strAktTabelle)
                    iAnzahl = 0
                    If bAnzahl = True Then
                        ' e.g. 12 loaded rows make AnzahlDS return 12.
                        iAnzahl = objTabelle.Rows.Count
                        If iAnzahl = Nothing Then iAnzahl = 0
                    End If
                End If
            Catch objUeberlauf As Exception
                MsgBox(objUeberlauf.Message)
                bDatFehler = True
                Return False
            Finally
                ' The data stay in objDSet; Update opens the connection again when it needs it.
                Trennen()
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Deletes every row of the table loaded by Verbinden from the database; walking backwards
        ''' keeps indexes valid if Delete removes newly added rows from the collection.
        ''' </summary>
        Function Loeschen() As Boolean
            Dim i As Long

            Try
                ' The rows stay in the collection, marked deleted, until Update has removed them
                ' from the database.
                For i = objTabelle.Rows.Count - 1 To 0 Step -1
                    objTabelle.Rows(i).Delete()
                Next i

                If MSDE = True Then
                    SQL_objDAdapter.Update(objDSet, strAktTabelle)
                Else
                    objDAdapter.Update(objDSet, strAktTabelle)
                End If
                ' AcceptChanges removes the rows marked deleted from the table so that no later
                ' Update sends them again.
                objTabelle.AcceptChanges()
                objDSet.AcceptChanges()
            Catch objUeberlauf As Exception
                MsgBox(objUeberlauf.Message)
            End Try
        End Function

        ''' <summary>
        ''' strFeld supplies the values in the table's column order, and Verbinden must have loaded
        ''' a table first.
        ''' </summary>
        Function NeueZeile(ByVal strFeld() As String) As Boolean
            Try
                ' Notifications, index maintenance and constraints are suspended during the load;
                ' EndLoadData enables them again and raises an error if a constraint is violated.
                objTabelle.BeginLoadData()
                objTabelle.BeginInit()
                ' With False the row stays pending for AdapUpdate. Because of AddWithKey, a row
                ' whose primary key already exists is changed instead of added.
                objTabelle.LoadDataRow(strFeld, False)
                objTabelle.EndLoadData()
                objTabelle.EndInit()
            Catch objUeberlauf As Exception
                MsgBox(objUeberlauf.Message)
            End Try

        End Function

        ''' <summary>
        ''' Sends every pending change in objTabelle through the adapter from the last Verbinden;
        ''' errors are only shown, not reported through bDatFehler.
        ''' </summary>
        Function AdapUpdate() As Boolean

            Try
                If MSDE = True Then
                    SQL_objDAdapter.Update(objTabelle)
                Else
                    objDAdapter.Update(objTabelle)
                End If
            Catch objUeberlauf As Exception
                MsgBox(objUeberlauf.Message)
            End Try

        End Function

        ''' <summary>
        ''' Closes whichever connection objects exist; Verbinden calls this on every path after it
        ''' has connected.
        ''' </summary>
        Function Trennen() As Boolean
            If Not objConn Is Nothing Then objConn.Close()
            If Not SQL_objConn Is Nothing Then SQL_objConn.Close()
        End Function

    End Class


End Class
