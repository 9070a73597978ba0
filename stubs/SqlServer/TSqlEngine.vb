' Part of the SQL Server stand-in (see Program.vb): runs the T-SQL that SE BOM Reports and
' db/BomFull.sql use on one in-memory SQLite database. It knows only that T-SQL: bracketed names,
' N'...' strings, db.dbo.table names, IF [NOT] EXISTS (...) ... ELSE ..., CREATE DATABASE, USE,
' CREATE TABLE, CREATE PROCEDURE with parameter defaults, and statements that SQLite runs as
' they are. Text columns compare without case, as under SQL Server's default collation.
Imports System.Globalization
Imports System.Text.RegularExpressions
Imports Microsoft.Data.Sqlite

Public Class TSqlException
    Inherits Exception
    Public ReadOnly Number As Integer

    Public Sub New(ByVal number As Integer, ByVal message As String)
        MyBase.New(message)
        Me.Number = number
    End Sub
End Class

''' <summary>One statement's outcome: a result set, or only the count of rows it touched.</summary>
Public Class StatementResult
    Public Table As DataTable
    Public Count As Integer
End Class

Public Class TSqlEngine
    Private Const Options As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
    Private ReadOnly cn As New SqliteConnection("Data Source=:memory:")
    Private ReadOnly procedures As New Dictionary(Of String, StoredProcedure)(StringComparer.OrdinalIgnoreCase)

    Private Class StoredProcedure
        ''' <summary>Each parameter's name and default literal (Nothing when it has none), in order.</summary>
        Public ReadOnly Parameters As New List(Of KeyValuePair(Of String, String))
        Public Body As String
    End Class

    Public Sub New()
        cn.Open()
        ' Every database but master shares SQLite's main schema; master holds the list of databases.
        Using cmd As New SqliteCommand("ATTACH DATABASE ':memory:' AS master; CREATE TABLE master.sysdatabases (name TEXT COLLATE NOCASE); INSERT INTO master.sysdatabases VALUES ('master')", cn)
            cmd.ExecuteNonQuery()
        End Using
    End Sub

    Public Sub RunScript(ByVal script As String)
        For Each batch As String In Regex.Split(script, "^\s*GO\s*$", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            ExecuteBatch(batch, New Dictionary(Of String, Object))
        Next
    End Sub

    Public Function DatabaseExists(ByVal name As String) As Boolean
        Dim args As New Dictionary(Of String, Object) From {{"@name", name}}
        Return ExecuteBatch("SELECT name FROM master.dbo.sysdatabases WHERE name = @name", args)(0).Table.Rows.Count > 0
    End Function

    Public Function ExecuteBatch(ByVal sql As String, ByVal args As IDictionary(Of String, Object)) As List(Of StatementResult)
        Dim results As New List(Of StatementResult)
        sql = Regex.Replace(sql, "--[^\r\n]*", "")
        SyncLock cn
            Dim m As Match = Regex.Match(sql, "^\s*CREATE\s+PROC(?:EDURE)?\s+(?:\[?dbo\]?\.)?\[?(\w+)\]?(.*?)\bAS\b(.*)$", Options)
            If m.Success Then
                Dim procedure As New StoredProcedure With {.Body = m.Groups(3).Value}
                ' Each parameter's declared type is matched but then dropped. Arguments are bound
                ' exactly as given, with no conversion to the declared type as SQL Server would
                ' do.
                For Each p As Match In Regex.Matches(m.Groups(2).Value, "(@\w+)\s+\w+(?:\s*\([^)]*\))?(?:\s*=\s*(N?'(?:[^']|'')*'|[-\w.]+))?", Options)
                    procedure.Parameters.Add(New KeyValuePair(Of String, String)(p.Groups(1).Value, If(p.Groups(2).Success, p.Groups(2).Value, Nothing)))
                Next
                procedures(m.Groups(1).Value) = procedure
            Else
                For Each statement As String In SplitStatements(sql)
                    ExecuteStatement(statement, args, results)
                Next
            End If
        End SyncLock
        Return results
    End Function

    ''' <summary>
    ''' Runs a procedure with the arguments given by name; one left out takes its default.
    ''' sp_executesql takes the statement first, its declarations second, then the arguments.
    ''' </summary>
    Public Function ExecuteProcedure(ByVal name As String, ByVal args As IList(Of KeyValuePair(Of String, Object))) As List(Of StatementResult)
        name = Regex.Replace(name, "^.*\.|[\[\]]", "")
        Dim values As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)
        If name.Equals("sp_executesql", StringComparison.OrdinalIgnoreCase) Then
            ' The second sp_executesql argument, the parameter declarations, is skipped, so the
            ' types declared there are neither checked nor applied, unlike SQL Server.
            For Each arg As KeyValuePair(Of String, Object) In args.Skip(2)
                values(arg.Key) = arg.Value
            Next
            Return ExecuteBatch(CStr(args(0).Value), values)
        End If
        If Not procedures.ContainsKey(name) Then Throw New TSqlException(2812, "Could not find stored procedure '" & name & "'.")
        Dim procedure As StoredProcedure = procedures(name)
        For Each parameter As KeyValuePair(Of String, String) In procedure.Parameters
            Dim given As KeyValuePair(Of String, Object)() = args.Where(Function(a) a.Key.Equals(parameter.Key, StringComparison.OrdinalIgnoreCase)).ToArray
            If given.Length > 0 Then
                values(parameter.Key) = given(0).Value
            ElseIf parameter.Value IsNot Nothing Then
                values(parameter.Key) = Literal(parameter.Value)
            Else
                Throw New TSqlException(201, "Procedure or function '" & name & "' expects parameter '" & parameter.Key & "', which was not supplied.")
            End If
        Next
        Return ExecuteBatch(procedure.Body, values)
    End Function

    Private Sub ExecuteStatement(ByVal sql As String, ByVal args As IDictionary(Of String, Object), ByVal results As List(Of StatementResult))
        Dim m As Match = Regex.Match(sql, "^\s*IF\s+(NOT\s+)?EXISTS\s*\(", Options)
        If m.Success Then
            Dim closing As Integer = MatchingParen(sql, m.Length - 1)
            Dim test As New List(Of StatementResult)
            ExecuteStatement("SELECT EXISTS (" & sql.Substring(m.Length, closing - m.Length) & ")", args, test)
            Dim branches() As String = Regex.Split(sql.Substring(closing + 1), "\bELSE\b", RegexOptions.IgnoreCase)
            If CInt(test(0).Table.Rows(0)(0)) = 1 Xor m.Groups(1).Success Then
                ExecuteStatement(branches(0), args, results)
            ElseIf branches.Length > 1 Then
                ExecuteStatement(String.Join("ELSE", branches, 1, branches.Length - 1), args, results)
            End If
            Return
        End If
        m = Regex.Match(sql, "^\s*CREATE\s+DATABASE\s+\[?(\w+)\]?\s*$", Options)
        If m.Success Then sql = "INSERT INTO master.sysdatabases VALUES ('" & m.Groups(1).Value & "')"
        ' USE changes nothing here, and CREATE DATABASE only records the name in
        ' master.sysdatabases. Every table lives in the one main schema whichever database is
        ' named, unlike SQL Server, where each database holds its own tables.
        If Regex.IsMatch(sql, "^\s*USE\s+\[?\w+\]?\s*$", Options) OrElse sql.Trim = "" Then Return

        Using cmd As New SqliteCommand(Translate(sql), cn)
            For Each arg As KeyValuePair(Of String, Object) In args
                cmd.Parameters.AddWithValue(arg.Key, If(arg.Value, DBNull.Value))
            Next
            Using reader As SqliteDataReader = cmd.ExecuteReader()
                Dim result As New StatementResult
                results.Add(result)
                If reader.FieldCount = 0 Then
                    result.Count = reader.RecordsAffected
                    Return
                End If
                Dim rows As New List(Of Object())
                Dim types(reader.FieldCount - 1) As Type
                Do
                    Dim hasRow As Boolean = reader.Read()
                    If rows.Count = 0 Then
                        For i As Integer = 0 To reader.FieldCount - 1
                            types(i) = ClrType(reader, i)
                        Next
                    End If
                    If Not hasRow Then Exit Do
                    Dim values(reader.FieldCount - 1) As Object
                    reader.GetValues(values)
                    rows.Add(values)
                Loop
                result.Table = New DataTable
                For i As Integer = 0 To reader.FieldCount - 1
                    result.Table.Columns.Add(reader.GetName(i), types(i))
                Next
                For Each values As Object() In rows
                    For i As Integer = 0 To values.Length - 1
                        If Not IsDBNull(values(i)) Then values(i) = Convert.ChangeType(values(i), types(i), CultureInfo.InvariantCulture)
                    Next
                    result.Table.Rows.Add(values)
                Next
                result.Count = rows.Count
            End Using
        End Using
    End Sub

    ''' <summary>The column's SQL Server type, from its declared type, else from the first row's value.</summary>
    Private Shared Function ClrType(ByVal reader As SqliteDataReader, ByVal ordinal As Integer) As Type
        Dim name As String = "TEXT"
        Try
            name = reader.GetDataTypeName(ordinal).ToUpperInvariant
        Catch ex As InvalidOperationException
        End Try
        If name.Contains("BIGINT") Then Return GetType(Long)
        If name.Contains("INT") Then Return GetType(Integer)
        If name.Contains("BIT") Then Return GetType(Boolean)
        If name.Contains("DATE") OrElse name.Contains("TIME") Then Return GetType(DateTime)
        ' Decimal, numeric and money columns come back as Double, not as the exact decimals SQL
        ' Server returns.
        If Regex.IsMatch(name, "REAL|FLOA|DOUB|DEC|NUM|MONEY") Then Return GetType(Double)
        Return GetType(String)
    End Function

    ''' <summary>T-SQL names and strings in SQLite's form; CREATE TABLE gets case-blind text columns.</summary>
    Private Shared Function Translate(ByVal sql As String) As String
        sql = Regex.Replace(sql, "(?<![\w'])N'", "'")
        sql = Regex.Replace(sql, "\[?(\w+)\]?\.\[?dbo\]?\.", Function(m) If(m.Groups(1).Value.Equals("master", StringComparison.OrdinalIgnoreCase), "master.", ""))
        sql = Regex.Replace(sql, "\[?dbo\]?\.", "", RegexOptions.IgnoreCase)
        If Regex.IsMatch(sql, "^\s*CREATE\s+TABLE", Options) Then
            ' SQLite's NOCASE folds only ASCII letters, so accented and other non-ASCII text still
            ' compares with case, unlike SQL Server's default case-insensitive collation.
            sql = Regex.Replace(sql, "\b(n?varchar|n?char|n?text)\b(\s*\(\s*\w+\s*\))?", "$0 COLLATE NOCASE", RegexOptions.IgnoreCase)
        End If
        Return sql
    End Function

    Private Shared Function Literal(ByVal text As String) As Object
        If text.Equals("NULL", StringComparison.OrdinalIgnoreCase) Then Return DBNull.Value
        Dim m As Match = Regex.Match(text, "^N?'(.*)'$", Options)
        If m.Success Then Return m.Groups(1).Value.Replace("''", "'")
        ' A numeric default always becomes a Double, whatever the parameter's declared type.
        Return Double.Parse(text, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>Splits a batch at semicolons that stand outside quotes and parentheses.</summary>
    Private Shared Function SplitStatements(ByVal sql As String) As List(Of String)
        Dim statements As New List(Of String)
        Dim start As Integer = 0
        Dim i As Integer = 0
        While i <= sql.Length
            If i = sql.Length OrElse sql(i) = ";"c Then
                If sql.Substring(start, i - start).Trim <> "" Then statements.Add(sql.Substring(start, i - start))
                start = i + 1
                i += 1
            ElseIf sql(i) = "("c Then
                i = MatchingParen(sql, i) + 1
            ElseIf sql(i) = "'"c Then
                i = sql.IndexOf("'"c, i + 1) + 1
                If i = 0 Then i = sql.Length
            Else
                i += 1
            End If
        End While
        Return statements
    End Function

    Private Shared Function MatchingParen(ByVal sql As String, ByVal open As Integer) As Integer
        Dim depth As Integer = 0
        Dim quoted As Boolean = False
        For i As Integer = open To sql.Length - 1
            If sql(i) = "'"c Then
                quoted = Not quoted
            ElseIf Not quoted AndAlso sql(i) = "("c Then
                depth += 1
            ElseIf Not quoted AndAlso sql(i) = ")"c Then
                depth -= 1
                If depth = 0 Then Return i
            End If
        Next
        Throw New TSqlException(102, "Incorrect syntax near '('.")
    End Function
End Class
