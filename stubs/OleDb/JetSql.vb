' Part of the stand-in for System.Data.OleDb (Jet/ACE provider), see OleDb.vb: turns the Jet SQL the
' program builds into SQLite SQL with Jet's results, and registers the Jet functions it calls.
' Dates are stored as ISO text 'yyyy-MM-dd HH:mm:ss' in DATETIME columns (Mono.Data.Sqlite's format).
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Namespace Global.System.Data.OleDb

    Friend Module JetSql

        Private Const ISO As String = "yyyy-MM-dd HH:mm:ss"
        Private ReadOnly Summe As New Regex("\bsum\s*\(", RegexOptions.IgnoreCase)

        ' "Provider=...;Data Source=C:\x\ZAMDB.mdb;Jet OLEDB:Database Password=..." -> "C:/x/ZAMDB.mdb"
        Friend Function Datei(ByVal connectionString As String) As String
            Return Regex.Match(connectionString, "Data Source\s*=\s*([^;]*)", RegexOptions.IgnoreCase).Groups(1).Value.Trim().Replace("\", "/")
        End Function

        ' Sets cmd's text (and the parameters of a crosstab) from the Jet statement.
        Friend Sub Uebersetze(ByVal cmd As SqliteCommand, ByVal sql As String)
            Dim texte As New List(Of String)
            ' String literals ('..' and Jet's "..") are set aside so nothing below touches them.
            Dim s As String = Regex.Replace(sql, "'(?:[^']|'')*'|""(?:[^""]|"""")*""",
                Function(m) Merke(texte, If(m.Value.StartsWith("'"), m.Value, "'" & m.Value.Substring(1, m.Length - 2).Replace("""""", """").Replace("'", "''") & "'")))
            ' Time-only literals compare as times: AuswertungsZeit > #08:00:00#
            s = Regex.Replace(s, "([\w\.\[\]]+)\s*(<=|>=|<>|=|<|>)\s*#(\d{1,2}:\d{2}(?::\d{2})?)#",
                Function(m) "time(" & m.Groups(1).Value & ") " & m.Groups(2).Value & " " & Merke(texte, "'" & TimeSpan.Parse(m.Groups(3).Value).ToString("hh\:mm\:ss") & "'"))
            ' #MM/dd/yyyy# and #MM/dd/yyyy HH:mm:ss#
            s = Regex.Replace(s, "#(\d{1,2}/\d{1,2}/\d{4}(?: \d{1,2}:\d{2}(?::\d{2})?)?)#",
                Function(m) Merke(texte, "'" & Date.Parse(m.Groups(1).Value, CultureInfo.InvariantCulture).ToString(ISO) & "'"))
            s = Regex.Replace(s, "\bDELETE\s+\*\s+FROM\b", "DELETE FROM", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\bTrim\$\s*\(", "trim(", RegexOptions.IgnoreCase)
            s = Regex.Replace(s, "\blen\s*\(", "length(", RegexOptions.IgnoreCase)
            ' isnull(x) -> ((x) IS NULL)
            Dim m1 As Match = Regex.Match(s, "\bisnull\s*\(", RegexOptions.IgnoreCase)
            ' Jet's IsNull gives True as -1 and False as 0, but the rewritten SQLite test (x) IS
            ' NULL gives 1 and 0, so a comparison such as isnull(x) = -1 is never true here.
            While m1.Success
                Dim ende As Integer = Klammerende(s, m1.Index + m1.Length)
                s = s.Substring(0, m1.Index) & "((" & s.Substring(m1.Index + m1.Length, ende - m1.Index - m1.Length) & ") IS NULL)" & s.Substring(ende + 1)
                m1 = Regex.Match(s, "\bisnull\s*\(", RegexOptions.IgnoreCase)
            End While
            Dim t As Match = Regex.Match(s, "^\s*TRANSFORM\s+(.+?)\s+(SELECT\s.+)\s+PIVOT\s+(.+?)\s*$", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            If t.Success Then s = Kreuztabelle(cmd, texte, Regex.Replace(t.Groups(1).Value, "\s+as\s+\w+$", "", RegexOptions.IgnoreCase), t.Groups(2).Value, t.Groups(3).Value)
            cmd.CommandText = Zurueck(s, texte)
        End Sub

        ' TRANSFORM agg SELECT rows.. FROM .. GROUP BY .. PIVOT col: one column per distinct value of col
        ' (ascending, named by the value, "<>" for Null) holding agg over the rows with that value.
        Private Function Kreuztabelle(ByVal cmd As SqliteCommand, ByVal texte As List(Of String), ByVal agg As String, ByVal auswahl As String, ByVal spalte As String) As String
            Dim von As Integer = Oben(auswahl, " from ")
            Dim bis As Integer = Oben(auswahl, " group by ")
            Dim werte As New List(Of Object)
            Using abfrage As New SqliteCommand(Zurueck("SELECT DISTINCT " & spalte & " FROM " & auswahl.Substring(von + 6, bis - von - 6) & " ORDER BY 1", texte), cmd.Connection)
                Using r As SqliteDataReader = abfrage.ExecuteReader()
                    While r.Read()
                        werte.Add(r.GetValue(0))
                    End While
                End Using
            End Using
            Dim spalten As String = ""
            For i As Integer = 0 To werte.Count - 1
                Dim p As String = "@pivot" & i
                cmd.Parameters.AddWithValue(p, werte(i))
                Dim name As String = If(IsDBNull(werte(i)), "<>", CStr(werte(i)))
                spalten &= ", " & Aggregiert(agg, "(" & spalte & ") IS " & p) & " AS """ & name.Replace("""", """""") & """"
            Next
            Return auswahl.Substring(0, von) & spalten & auswahl.Substring(von)
        End Function

        ' sum(x) -> sum(CASE WHEN bedingung THEN x END), for each sum in agg
        Private Function Aggregiert(ByVal agg As String, ByVal bedingung As String) As String
            Dim m As Match = Summe.Match(agg)
            While m.Success
                Dim ende As Integer = Klammerende(agg, m.Index + m.Length)
                Dim innen As String = agg.Substring(m.Index + m.Length, ende - m.Index - m.Length)
                Dim neu As String = m.Value & "CASE WHEN " & bedingung & " THEN " & innen & " END"
                agg = agg.Substring(0, m.Index) & neu & agg.Substring(ende)
                m = Summe.Match(agg, m.Index + neu.Length + 1)
            End While
            Return agg
        End Function

        ' Position of a keyword outside parentheses.
        Private Function Oben(ByVal s As String, ByVal wort As String) As Integer
            Dim tiefe As Integer = 0
            For i As Integer = 0 To s.Length - wort.Length
                If s(i) = "("c Then tiefe += 1
                If s(i) = ")"c Then tiefe -= 1
                If tiefe = 0 AndAlso String.Compare(s, i, wort, 0, wort.Length, StringComparison.OrdinalIgnoreCase) = 0 Then Return i
            Next
            Return s.Length
        End Function

        Private Function Klammerende(ByVal s As String, ByVal start As Integer) As Integer
            Dim tiefe As Integer = 1
            For i As Integer = start To s.Length - 1
                If s(i) = "("c Then tiefe += 1
                If s(i) = ")"c Then tiefe -= 1
                If tiefe = 0 Then Return i
            Next
            Return s.Length
        End Function

        Private Function Merke(ByVal texte As List(Of String), ByVal literal As String) As String
            texte.Add(literal)
            Return ChrW(1) & (texte.Count - 1) & ChrW(2)
        End Function

        Private Function Zurueck(ByVal s As String, ByVal texte As List(Of String)) As String
            Return Regex.Replace(s, ChrW(1) & "(\d+)" & ChrW(2), Function(m) texte(CInt(m.Groups(1).Value)))
        End Function

        Private bRegistriert As Boolean

        ' Before a connection opens: SQLite binds the registered functions at Open.
        Friend Sub Registrieren()
            If bRegistriert Then Return
            bRegistriert = True
            For Each t As Type In {GetType(JetUCase), GetType(JetIsNumeric), GetType(JetYear), GetType(JetMonth), GetType(JetDay), GetType(JetHour),
                                 GetType(JetWeekday), GetType(JetDatePart), GetType(JetFormat), GetType(JetLast)}
                SqliteFunction.RegisterFunction(t)
            Next
        End Sub

        ' The Jet functions the program's SQL and Auswahl.csv call; date parts with VB's (= Jet's) rules.
        <SqliteFunction(Name:="UCASE", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetUCase
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Return If(IsDBNull(args(0)), args(0), CStr(args(0)).ToUpper())
            End Function
        End Class

        <SqliteFunction(Name:="ISNUMERIC", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetIsNumeric
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                Return If(Information.IsNumeric(args(0)), -1, 0)
            End Function
        End Class

        ' Date parts: the last argument is the stored date text, Null gives Null.
        Private MustInherit Class JetDatum
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                If IsDBNull(args(args.Length - 1)) Then Return DBNull.Value
                Return Wert(args, Date.Parse(CStr(args(args.Length - 1)), CultureInfo.InvariantCulture))
            End Function
            Protected MustOverride Function Wert(ByVal args() As Object, ByVal d As Date) As Object
        End Class

        <SqliteFunction(Name:="YEAR", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetYear
            Inherits JetDatum
            Protected Overrides Function Wert(ByVal args() As Object, ByVal d As Date) As Object
                Return d.Year
            End Function
        End Class

        <SqliteFunction(Name:="MONTH", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetMonth
            Inherits JetDatum
            Protected Overrides Function Wert(ByVal args() As Object, ByVal d As Date) As Object
                Return d.Month
            End Function
        End Class

        <SqliteFunction(Name:="DAY", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetDay
            Inherits JetDatum
            Protected Overrides Function Wert(ByVal args() As Object, ByVal d As Date) As Object
                Return d.Day
            End Function
        End Class

        <SqliteFunction(Name:="HOUR", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetHour
            Inherits JetDatum
            Protected Overrides Function Wert(ByVal args() As Object, ByVal d As Date) As Object
                Return d.Hour
            End Function
        End Class

        <SqliteFunction(Name:="WEEKDAY", Arguments:=1, FuncType:=FunctionType.Scalar)>
        Private Class JetWeekday
            Inherits JetDatum
            Protected Overrides Function Wert(ByVal args() As Object, ByVal d As Date) As Object
                Return DateAndTime.Weekday(d)
            End Function
        End Class

        <SqliteFunction(Name:="DATEPART", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class JetDatePart
            Inherits JetDatum
            Protected Overrides Function Wert(ByVal args() As Object, ByVal d As Date) As Object
                Return DateAndTime.DatePart(CStr(args(0)), d)
            End Function
        End Class

        ' format(x, "long time") and other named or custom formats, in the current culture as Jet does.
        <SqliteFunction(Name:="FORMAT", Arguments:=2, FuncType:=FunctionType.Scalar)>
        Private Class JetFormat
            Inherits SqliteFunction
            Public Overrides Function Invoke(ByVal args() As Object) As Object
                ' Only dates: the first argument always goes through Date.Parse, unlike Jet's
                ' Format, which also formats numbers and text with number formats.
                Return If(IsDBNull(args(0)), args(0), Strings.Format(Date.Parse(CStr(args(0)), CultureInfo.InvariantCulture), CStr(args(1))))
            End Function
        End Class

        ' last(x): the value of the group's last row.
        <SqliteFunction(Name:="LAST", Arguments:=1, FuncType:=FunctionType.Aggregate)>
        Private Class JetLast
            Inherits SqliteFunction
            Public Overrides Sub [Step](ByVal args() As Object, ByVal stepNumber As Integer, ByRef contextData As Object)
                contextData = args(0)
            End Sub
            Public Overrides Function Final(ByVal contextData As Object) As Object
                Return contextData
            End Function
        End Class

    End Module

End Namespace
