' The SQLite side of the SQL Server stand-in: one database file for each catalog, and the T-SQL
' that SnipPit's schema and forms use, carried over to SQLite with SQL Server's behaviour.
Public Class Catalog
    Public Name As String = "master"
    Private connection As SqliteConnection

    Public Shared Function Exists(name As String) As Boolean
        Return File.Exists(FileOf(name))
    End Function

    Private Shared Function FileOf(name As String) As String
        Return Path.Combine(Program.Folder, name & ".db")
    End Function

    Public Sub Use(name As String)
        If Not Exists(name) Then Throw New SqliteException("Database '" & name & "' does not exist. Make sure that the name is entered correctly.", 1)
        Close()
        connection = New SqliteConnection("Data Source=" & FileOf(name))
        connection.Open()
        NonQuery("PRAGMA foreign_keys = ON")
        Me.Name = name
    End Sub

    Public Sub Close()
        If connection IsNot Nothing Then connection.Dispose()
        connection = Nothing
    End Sub

    ''' <summary>Runs a batch. Gives its reader, or Nothing for CREATE DATABASE, USE and CREATE TABLE.</summary>
    Public Function Execute(sql As String, parameters As Dictionary(Of String, Object)) As SqliteDataReader
        Dim bare = Regex.Replace(sql, "--[^\n]*", "").Trim()
        Dim statement = Regex.Match(bare, "^(CREATE\s+DATABASE|USE)\s+\[?(\w+)\]?;?$", RegexOptions.IgnoreCase)
        If statement.Success AndAlso statement.Groups(1).Value.ToUpperInvariant() = "USE" Then
            Use(statement.Groups(2).Value)
            Return Nothing
        ElseIf statement.Success Then
            If Exists(statement.Groups(2).Value) Then Throw New SqliteException("Database '" & statement.Groups(2).Value & "' already exists. Choose a different database name.", 1)
            Using created As New SqliteConnection("Data Source=" & FileOf(statement.Groups(2).Value))
                created.Open()
            End Using
            Return Nothing
        End If
        If connection Is Nothing Then Throw New SqliteException("No database is in use: the login names no catalog, and no USE came before.", 1)
        If Regex.IsMatch(sql, "\bCREATE\s+TABLE\b", RegexOptions.IgnoreCase) Then
            NonQuery(Translate(sql))
            BitTriggers()
            Return Nothing
        End If
        Dim command = connection.CreateCommand()
        command.CommandText = Translate(sql)
        For Each parameter In parameters
            command.Parameters.AddWithValue(parameter.Key, If(parameter.Value, DBNull.Value))
        Next
        Return command.ExecuteReader()
    End Function

    ''' <summary>The T-SQL that SQLite reads otherwise or not at all.</summary>
    Public Shared Function Translate(sql As String) As String
        sql = Regex.Replace(sql, "\bgetdate\(\)", "(datetime('now','localtime'))", RegexOptions.IgnoreCase)
        ' In SQL Server, a FROM that names the UPDATE's own table is that same table.
        sql = Regex.Replace(sql, "^(\s*UPDATE\s+(\w+)\s+SET\s.*?)\s+FROM\s+\2(?=\s+WHERE\b|\s*$)", "$1", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
        If Regex.IsMatch(sql, "\bCREATE\s+TABLE\b", RegexOptions.IgnoreCase) Then
            sql = Regex.Replace(sql, "\bint\s+IDENTITY\s*(\(\s*\d+\s*,\s*\d+\s*\))?", "INTEGER", RegexOptions.IgnoreCase)
            ' Text compares case-insensitively, as under SQL Server's default collation.
            sql = Regex.Replace(sql, "\b(n?(?:var)?char|n?text)\b\s*(\(\s*\d+\s*\))?(\s*\(\s*max\s*\))?", "$1$2 COLLATE NOCASE", RegexOptions.IgnoreCase)
        End If
        Return sql
    End Function

    ''' <summary>A bit column keeps any non-zero value as 1, as in SQL Server.</summary>
    Private Sub BitTriggers()
        Dim columns As New List(Of String())
        Using command = connection.CreateCommand()
            command.CommandText = "SELECT m.name, c.name FROM sqlite_master m, pragma_table_info(m.name) c WHERE m.type = 'table' AND lower(c.type) = 'bit'"
            Using reader = command.ExecuteReader()
                While reader.Read()
                    columns.Add({reader.GetString(0), reader.GetString(1)})
                End While
            End Using
        End Using
        For Each column In columns
            For Each operation In {"INSERT", "UPDATE"}
                NonQuery(String.Format("CREATE TRIGGER IF NOT EXISTS [{0}_{1}_{2}] AFTER {2} ON [{0}] WHEN NEW.[{1}] NOT IN (0, 1) " &
                                       "BEGIN UPDATE [{0}] SET [{1}] = 1 WHERE rowid = NEW.rowid; END", column(0), column(1), operation))
            Next
        Next
    End Sub

    Private Sub NonQuery(sql As String)
        Using command = connection.CreateCommand()
            command.CommandText = sql
            command.ExecuteNonQuery()
        End Using
    End Sub
End Class
