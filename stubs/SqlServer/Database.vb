' Stand-in for SQL Server, which can't be had here: the catalogs of the branch servers as tables of one SQLite
' file, and the T-SQL that CS User Manager sends, rewritten where SQLite lacks it.
Imports System.Text.RegularExpressions
Imports Mono.Data.Sqlite

Public Class Database
    ' The server.catalog pairs that Form1.vb names.
    Private Shared ReadOnly Catalogs As String() = {"CSMW.CSMetal_WELLGROW", "CSMB.CSMetal_BLANKING", "CSMI.CSMetal_BOI",
        "CSMA.CSMetal_AME", "CSMN.CSMetal_NAVA", "CSMN.CSMetal_NS", "CSMS.CSMetal_SRI", "SUMMER.CSMetal_WELLGROW",
        "SUMMER.CSMetal_BLANKING", "SUMMER.CSMetal_BOI", "SUMMER.CSMetal_AME", "SUMMER.CSMetal_NAVA", "SUMMER.CSMetal_NS",
        "SUMMER.CSMetal_SRI"}
    Private Shared ReadOnly Token As New Regex("'(?:[^']|'')*'|\[[^\]]*\]|[\w@#$]+|\s+|.", RegexOptions.Singleline)
    Private Shared ReadOnly StatementWords As String() = {"SELECT", "INSERT", "UPDATE", "DELETE", "CREATE"}
    Private Shared ReadOnly TableWords As String() = {"FROM", "INTO", "UPDATE", "DELETE", "JOIN", "TABLE"}
    Private ReadOnly Connection As SqliteConnection

    Public Class Result
        Public Columns As List(Of String)
        Public ReadOnly Rows As New List(Of String())
        Public Count As Long
    End Class

    Private Class Statement
        Public ReadOnly Text As New StringBuilder
        Public ReadOnly Tables As New Dictionary(Of String, String)
    End Class

    ' A new file gets table CS_USER, from CS_USER.sql, in each catalog.
    Public Sub New(ByVal file As String)
        Dim isNew = Not IO.File.Exists(file)
        Connection = New SqliteConnection("Data Source=" & file)
        Connection.Open()
        If isNew Then
            Dim schema = IO.File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "CS_USER.sql"))
            For Each catalog In Catalogs
                Dim names = catalog.Split("."c)
                Execute(schema, New Dictionary(Of String, Object), names(0), names(1))
            Next
        End If
    End Sub

    ' Runs the statements of a batch in turn; an unqualified table is that of the login's server and catalog.
    Public Function Execute(ByVal sql As String, ByVal parameters As Dictionary(Of String, Object), ByVal server As String, ByVal catalog As String) As List(Of Result)
        Dim results As New List(Of Result)
        ' One lock serialises every session's statements, and BeginTransaction keeps holding it,
        ' so one open transaction stops all other sessions until it ends; SQL Server runs sessions
        ' side by side under row and table locks.
        SyncLock Connection
            For Each statement In Rewrite(sql, server & "." & catalog)
                For Each table In statement.Tables
                    Using check As New SqliteCommand("SELECT count(*) FROM sqlite_master WHERE type = 'table' AND name = @name COLLATE NOCASE", Connection)
                        check.Parameters.AddWithValue("@name", table.Value)
                        If CLng(check.ExecuteScalar()) = 0 Then Throw New Exception("Invalid object name '" & table.Key & "'.")
                    End Using
                Next
                Using command As New SqliteCommand(statement.Text.ToString(), Connection)
                    For Each parameter In parameters
                        If Regex.IsMatch(command.CommandText, Regex.Escape(parameter.Key) & "\b", RegexOptions.IgnoreCase) Then
                            command.Parameters.AddWithValue(parameter.Key, If(parameter.Value, DBNull.Value))
                        End If
                    Next
                    Dim result As New Result
                    If command.CommandText.TrimStart().StartsWith("SELECT", StringComparison.OrdinalIgnoreCase) Then
                        Using reader = command.ExecuteReader()
                            result.Columns = Enumerable.Range(0, reader.FieldCount).Select(Function(i) reader.GetName(i)).ToList()
                            Do While reader.Read()
                                ' Every value comes back as invariant-culture text, or Nothing for
                                ' a null, whatever its column type; SQL Server returns each value
                                ' in its column's type.
                                result.Rows.Add(Enumerable.Range(0, reader.FieldCount).Select(Function(i) If(reader.IsDBNull(i), Nothing, Convert.ToString(reader.GetValue(i), Globalization.CultureInfo.InvariantCulture))).ToArray())
                            Loop
                        End Using
                        result.Count = result.Rows.Count
                    Else
                        result.Count = command.ExecuteNonQuery()
                    End If
                    results.Add(result)
                End Using
            Next
        End SyncLock
        Return results
    End Function

    ' A transaction holds the file for its session, whose thread runs it, until it is committed or rolled back.
    Public Sub BeginTransaction()
        Threading.Monitor.Enter(Connection)
        Execute("BEGIN", New Dictionary(Of String, Object), "", "")
    End Sub

    Public Sub EndTransaction(ByVal commit As Boolean)
        Execute(If(commit, "COMMIT", "ROLLBACK"), New Dictionary(Of String, Object), "", "")
        Threading.Monitor.Exit(Connection)
    End Sub

    ' Splits a batch into statements (a SELECT after UNION ALL goes on with its statement) and names each table
    ' server.catalog.table: four parts drop dbo, one part takes the login's; DELETE name gets its FROM.
    Private Shared Function Rewrite(ByVal sql As String, ByVal login As String) As List(Of Statement)
        Dim tokens = Token.Matches(sql).Cast(Of Match)().Select(Function(m) m.Value).ToList()
        Dim statements As New List(Of Statement)
        Dim current As Statement = Nothing
        Dim depth = 0
        Dim previous = ""
        Dim i = 0
        Do While i < tokens.Count
            Dim word = tokens(i).ToUpperInvariant()
            If String.IsNullOrWhiteSpace(word) Then
                If current IsNot Nothing Then current.Text.Append(tokens(i))
                i += 1
                Continue Do
            End If
            If current Is Nothing OrElse depth = 0 AndAlso StatementWords.Contains(word) AndAlso Not (word = "SELECT" AndAlso (previous = "UNION" OrElse previous = "ALL")) Then
                current = New Statement
                statements.Add(current)
            End If
            current.Text.Append(tokens(i))
            If word = "(" Then depth += 1
            If word = ")" Then depth -= 1
            previous = word
            i += 1
            If TableWords.Contains(word) Then
                Dim j = i
                Do While j < tokens.Count AndAlso String.IsNullOrWhiteSpace(tokens(j))
                    j += 1
                Loop
                Dim parts As New List(Of String)
                Do While j < tokens.Count AndAlso Regex.IsMatch(tokens(j), "^(\[.*\]|[A-Za-z_]\w*)$") AndAlso Not (word = "DELETE" AndAlso parts.Count = 0 AndAlso tokens(j).ToUpperInvariant() = "FROM")
                    parts.Add(tokens(j).Trim("["c, "]"c))
                    j += 1
                    If j < tokens.Count - 1 AndAlso tokens(j) = "." Then j += 1 Else Exit Do
                Loop
                If parts.Count = 0 Then Continue Do
                ' Only one- and four-part names resolve. A name such as dbo.T or catalog.dbo.T is
                ' kept as written and so fails as an invalid object, where SQL Server finds it in
                ' the current or the named catalog.
                Dim name = If(parts.Count = 4, parts(0) & "." & parts(1) & "." & parts(3), If(parts.Count = 1, login & "." & parts(0), String.Join(".", parts)))
                If word = "DELETE" Then current.Text.Append(" FROM")
                current.Text.Append(" """).Append(name).Append(""" ")
                If word <> "TABLE" Then current.Tables(String.Concat(tokens.Skip(i).Take(j - i)).Trim()) = name
                i = j
            End If
        Loop
        Return statements
    End Function
End Class
