Imports System.Globalization
Imports MySql.Data.MySqlClient

''' <summary>
''' Brings the database up to the model, one table at a time. A missing table is created from
''' DbTable.GenerateDDL; for an existing table, missing columns are added and differing ones are
''' modified with DbColumn.GenerateDDL. Nothing is dropped. Every step goes to Logs (AlertMode 0
''' info, 1 warning, 2 success); a failure is thrown to the caller with the server's message.
''' </summary>
Public Class DatabaseSyncEngine

    Private ReadOnly _connectionString As String
    Private ReadOnly _dbName As String

    Public ReadOnly Property Logs As New List(Of SyncLog)

    Public Sub New(connectionString As String, dbName As String)
        _connectionString = connectionString
        _dbName = dbName
    End Sub

    Public Sub SyncTable(table As DbTable)
        If table Is Nothing OrElse String.IsNullOrWhiteSpace(table.Name) Then Exit Sub

        Using conn As New MySqlConnection(_connectionString)
            conn.Open()

            Dim dbColumns = ReadColumns(conn, table.Name)

            ' A table always has at least one column, so no rows means the table is missing.
            If dbColumns.Count = 0 Then
                Execute(conn, table.GenerateDDL(), $"Table `{table.Name}` created.")
                Exit Sub
            End If

            Dim changes = 0
            For Each col In table.Columns
                Dim row As Dictionary(Of String, Object) = Nothing
                If Not dbColumns.TryGetValue(col.Name, row) Then
                    changes += 1
                    Execute(conn, $"ALTER TABLE `{table.Name}` ADD COLUMN {col.GenerateDDL()}", $"Column `{table.Name}`.`{col.Name}` added.")
                ElseIf Not ColumnMatches(col, row) Then
                    changes += 1
                    Execute(conn, $"ALTER TABLE `{table.Name}` MODIFY COLUMN {col.GenerateDDL()}", $"Column `{table.Name}`.`{col.Name}` modified.")
                End If
            Next

            ' Columns the model no longer has are reported and left in place.
            For Each name In dbColumns.Keys
                If Not table.Columns.Any(Function(c) String.Equals(c.Name, name, StringComparison.OrdinalIgnoreCase)) Then
                    Log($"Column `{table.Name}`.`{name}` exists only in the database; left unchanged.", 1)
                End If
            Next

            If changes = 0 Then Log($"Table `{table.Name}` is up to date.", 0)
        End Using
    End Sub

    Private Function ReadColumns(conn As MySqlConnection, tableName As String) As Dictionary(Of String, Dictionary(Of String, Object))
        Dim result As New Dictionary(Of String, Dictionary(Of String, Object))(StringComparer.OrdinalIgnoreCase)
        Dim sql = "SELECT COLUMN_NAME, DATA_TYPE, COLUMN_TYPE, IS_NULLABLE, COLUMN_DEFAULT, EXTRA, COLUMN_COMMENT, COLUMN_KEY " &
                  "FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = @schema AND TABLE_NAME = @table ORDER BY ORDINAL_POSITION"

        For Each row In DatabaseReverseEngineer.Rows(conn, _dbName, sql, tableName)
            result(DatabaseReverseEngineer.AsText(row("COLUMN_NAME"))) = row
        Next

        Return result
    End Function

    ''' <summary>
    ''' Compares what the server reports with what the model column's DDL asks for. Where the
    ''' server fills in something the DDL left open (int display width, decimal scale, NOT NULL on
    ''' its primary key columns, the implicit NULL default), the column still counts as equal, so a
    ''' table just created from the model needs no modify.
    ''' </summary>
    Private Function ColumnMatches(col As DbColumn, row As Dictionary(Of String, Object)) As Boolean
        Dim modelType = Text.RegularExpressions.Regex.Replace(If(col.DataType, "").Trim().ToLowerInvariant(), "\s+", " ") &
                        If(col.Length > 0, $"({col.Length})", "") & col.FlagsAfterType().ToLowerInvariant()
        Dim columnType = DatabaseReverseEngineer.AsText(row("COLUMN_TYPE")).ToLowerInvariant()

        ' Base type against DATA_TYPE, with the aliases the server rewrites.
        Dim baseType = modelType.Split("("c, " "c)(0)
        Select Case baseType
            Case "integer" : baseType = "int"
            Case "bool", "boolean" : baseType = "tinyint"
            Case "dec", "numeric", "fixed" : baseType = "decimal"
            Case "real" : baseType = "double"
            Case "json" : baseType = "longtext"
        End Select
        If baseType <> DatabaseReverseEngineer.AsText(row("DATA_TYPE")).ToLowerInvariant() Then Return False
        If modelType.Contains("unsigned") <> columnType.Contains("unsigned") Then Return False

        ' Lengths: only those the model writes, and only when the server keeps any;
        ' ENUM and SET values must match in full.
        Dim modelArgs = TypeArgs(modelType)
        Dim dbArgs = TypeArgs(columnType)
        If modelArgs IsNot Nothing AndAlso dbArgs IsNot Nothing Then
            If (baseType = "enum" OrElse baseType = "set") AndAlso modelArgs.Length <> dbArgs.Length Then Return False
            For i = 0 To modelArgs.Length - 1
                If i >= dbArgs.Length OrElse modelArgs(i) <> dbArgs(i) Then Return False
            Next
        End If

        Dim dbNullable = DatabaseReverseEngineer.AsText(row("IS_NULLABLE")) = "YES"
        Dim modelNullable = Not col.NotNull AndAlso DatabaseReverseEngineer.AsText(row("COLUMN_KEY")) <> "PRI"
        If dbNullable <> modelNullable Then Return False

        If col.AutoIncrement <> DatabaseReverseEngineer.AsText(row("EXTRA")).ToLowerInvariant().Contains("auto_increment") Then Return False

        If NormalizeDefault(col.DefaultValue) <> NormalizeDefault(DatabaseReverseEngineer.AsText(row("COLUMN_DEFAULT"))) Then Return False

        Dim modelComment = If(String.IsNullOrWhiteSpace(col.Comments), "", col.Comments)
        Return modelComment = DatabaseReverseEngineer.AsText(row("COLUMN_COMMENT"))
    End Function

    ''' <summary>
    ''' "decimal(10,2)" gives {"10", "2"}; a type without parentheses gives Nothing.
    ''' </summary>
    Private Shared Function TypeArgs(type As String) As String()
        Dim open = type.IndexOf("("c)
        Dim close = type.LastIndexOf(")"c)
        If open < 0 OrElse close < open Then Return Nothing
        Return type.Substring(open + 1, close - open - 1).Split(","c).Select(Function(a) a.Trim()).ToArray()
    End Function

    ''' <summary>
    ''' Brings a model default and a server COLUMN_DEFAULT to one form: no default and NULL are
    ''' empty, quotes are taken off, numbers compare by value (1.5 = 1.50 = '1.5'), TRUE/FALSE and
    ''' b'1' are numbers, and current_timestamp / now() are current_timestamp().
    ''' </summary>
    Private Shared Function NormalizeDefault(value As String) As String
        Dim v = If(value, "").Trim()
        If v = "" OrElse v.Equals("NULL", StringComparison.OrdinalIgnoreCase) Then Return ""

        If v.Length >= 2 AndAlso v.StartsWith("'") AndAlso v.EndsWith("'") Then
            v = v.Substring(1, v.Length - 2).Replace("''", "'")
        Else
            v = v.ToLowerInvariant()
            If v.Length > 3 AndAlso v.StartsWith("b'") AndAlso v.EndsWith("'") Then v = Convert.ToInt64(v.Substring(2, v.Length - 3), 2).ToString()
            If v = "true" Then v = "1"
            If v = "false" Then v = "0"
            If v = "current_timestamp" OrElse v = "now()" Then v = "current_timestamp()"
        End If

        Dim number As Decimal
        If Decimal.TryParse(v, NumberStyles.Float, CultureInfo.InvariantCulture, number) Then Return number.ToString("G29", CultureInfo.InvariantCulture)
        Return v
    End Function

    Private Sub Execute(conn As MySqlConnection, sql As String, successMessage As String)
        Using cmd As New MySqlCommand(sql, conn)
            cmd.ExecuteNonQuery()
        End Using
        Log(successMessage, 2)
    End Sub

    Private Sub Log(info As String, alertMode As Integer)
        Logs.Add(New SyncLog With {
            .LogDateTime = DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss"),
            .Info = info,
            .AlertMode = alertMode
        })
    End Sub

End Class
