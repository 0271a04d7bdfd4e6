' Holds one database design: the settings for reaching a MySQL server, plus the lists of tables,
' relations, zones, notes, flow containers and zone areas that make up the model. ConnectionString
' builds a connection string from the Db* and timeout properties each time it is read, and
' TestConnection opens a connection with it. GenerateDatabaseDDL and GenerateHtmlReport both walk
' Tables in list order and ask each table for its own DDL, columns and indexes. Clone builds an
' independent copy through each element's own Clone, and ReplaceTable swaps a table in place by
' matching its Id.
Imports MySql.Data.MySqlClient
Imports System.Text

Namespace Ixdato.DatabaseDesigner.Core
Public Class DbProject

    ''' <summary>
    ''' Passed to the builder as DefaultCommandTimeout, which is in seconds; a negative value makes
    ''' the CUInt conversion throw when ConnectionString is read.
    ''' </summary>
    Public Property CommandTimeout As Integer = 5
    Public Property CompanyName As String = "Company Name"

    Public ReadOnly Property ConnectionString As String
        Get
            ' Rebuilt on every read, so a change to any Db* or timeout property shows up the next
            ' time the string is read. ConvertZeroDateTime returns zero dates as DateTime.MinValue
            ' rather than failing.
            Dim builder As New MySqlConnectionStringBuilder With {
        .Server = Me.DbHost,
        .Database = Me.DbName,
        .UserID = Me.DbUser,
        .Password = Me.DbPassword,
        .Port = CUInt(Me.DbPort),
        .SslMode = If(Me.DbUseSSL, MySqlSslMode.Required, MySqlSslMode.None),
        .DefaultCommandTimeout = CUInt(Me.CommandTimeout),
        .AllowZeroDateTime = False,
        .ConvertZeroDateTime = True,
        .ConnectionTimeout = CUInt(Me.ConnectionTimeout)
        }

            Return builder.ConnectionString
        End Get
    End Property


    ''' <summary>
    ''' Connection timeout in seconds; like CommandTimeout, it must not be negative or the CUInt
    ''' conversion throws.
    ''' </summary>
    Public Property ConnectionTimeout As Integer = 15

    ''' <summary>
    ''' Kept as plain strings; nothing in this class parses or updates them.
    ''' </summary>
    Public Property DateCreated As String = ""
    Public Property DateModified As String = ""

    Public Property DbHost As String
    Public Property DbName As String
    Public Property DbPassword As String
    Public Property DbPort As Integer = 3306
    Public Property DbUser As String
    Public Property DbUseSSL As Boolean = False

    Public Property Description As String = ""
    Public Property FilePath As String = ""

    ''' <summary>
    ''' No method here sets this flag; Clone copies it as it stands.
    ''' </summary>
    Public Property IsDirty As Boolean = False
    Public Property Name As String = "Project Name"

    Public Property Relations As List(Of DbRelation) = New List(Of DbRelation)

    Public Property Tables As List(Of DbTable)

    Public Property Version As String = "1.0"

    Public Property Zones As List(Of DbZone)

    ' ===================== NOTES ======================================

    Public Property Notes As New List(Of DbNote)

    Public Property FlowContainers As List(Of FlowContainer)

    Public Property ZoneAreas As List(Of ZoneBlock)

    ''' <summary>
    ''' Gives every list a fresh, empty instance, so Clone and the generators can iterate without
    ''' null checks; Notes gets its list from its own initializer.
    ''' </summary>
    Public Sub New()
        Me.Tables = New List(Of DbTable)
        Me.Zones = New List(Of DbZone)
        Me.Relations = New List(Of DbRelation)
        Me.FlowContainers = New List(Of FlowContainer)
        Me.ZoneAreas = New List(Of ZoneBlock)
    End Sub

    ''' <summary>
    ''' Scalar settings, including IsDirty and FilePath, are copied as values. Each table, zone,
    ''' relation, note, flow container and zone area goes through its own Clone into the copy's own
    ''' lists.
    ''' </summary>
    Public Function Clone() As DbProject
        ' Because this goes through New, every list in the copy starts empty and is filled only by
        ' the loops below.
        Dim clonedProject As New DbProject With {
            .Name = Me.Name,
            .Description = Me.Description,
            .Version = Me.Version,
            .CompanyName = Me.CompanyName,
            .DateCreated = Me.DateCreated,
            .DateModified = Me.DateModified,
            .DbHost = Me.DbHost,
            .DbPort = Me.DbPort,
            .DbName = Me.DbName,
            .DbUser = Me.DbUser,
            .DbPassword = Me.DbPassword,
            .DbUseSSL = Me.DbUseSSL,
            .CommandTimeout = Me.CommandTimeout,
            .ConnectionTimeout = Me.ConnectionTimeout,
            .IsDirty = Me.IsDirty,
            .FilePath = Me.FilePath
        }

        ' Items are added in the source order, so the copy produces the same DDL and report order
        ' as the original.
        For Each originalTable In Me.Tables
            clonedProject.Tables.Add(originalTable.Clone())
        Next

        For Each originalZone In Me.Zones
            clonedProject.Zones.Add(originalZone.Clone())
        Next

        For Each originalRelation In Me.Relations
            clonedProject.Relations.Add(originalRelation.Clone())
        Next

        For Each originalNote In Me.Notes
            clonedProject.Notes.Add(originalNote.Clone())
        Next

        For Each originalFlowContainer In Me.FlowContainers
            clonedProject.FlowContainers.Add(originalFlowContainer.Clone())
        Next

        For Each originalZoneArea In Me.ZoneAreas
            clonedProject.ZoneAreas.Add(originalZoneArea.Clone())
        Next

        Return clonedProject
    End Function

    ''' <summary>
    ''' Emits each table's DDL in the order of Tables, with a blank line after each one. An empty
    ''' project yields only the header. With includeForeignKeys, every table's foreign keys follow
    ''' as ALTER statements after all the tables, so the referenced tables already exist.
    ''' </summary>
    Public Function GenerateDatabaseDDL(includeForeignKeys As Boolean) As String
        Dim sb As New StringBuilder()

        sb.AppendLine("-- =====================================")
        sb.AppendLine("-- Database DDL Generated by Ixdato")
        sb.AppendLine("-- =====================================")
        sb.AppendLine()

        For Each tbl In Me.Tables
            ' Each table produces its own CREATE statement; this method only orders them and adds
            ' the spacing.
            sb.AppendLine(tbl.GenerateDDL())
            sb.AppendLine()
        Next

        If includeForeignKeys Then
            For Each tbl In Me.Tables
                ' A table without foreign keys returns an empty sequence and adds nothing.
                For Each fkDdl In tbl.GenerateForeignKeyDDL()
                    sb.AppendLine(fkDdl)
                Next
            Next
        End If

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' Builds a standalone HTML page with inline dark styling: one block per table, with its
    ''' settings, a column table and, when present, an index table.
    ''' </summary>
    Public Function GenerateHtmlReport() As String
        Dim sb As New StringBuilder()

        sb.AppendLine("<!DOCTYPE html>")
        sb.AppendLine("<html>")
        sb.AppendLine("<head>")
        sb.AppendLine("<meta charset='utf-8'>")
        sb.AppendLine("<title>Database Report</title>")
        sb.AppendLine("<style>")
        sb.AppendLine("body { font-family: Segoe UI; background:#1e1e1e; color:#ddd; }")
        sb.AppendLine("h2 { color:#ffa500; }")
        sb.AppendLine("table { border-collapse: collapse; width:100%; margin-bottom:30px; }")
        sb.AppendLine("th, td { border:1px solid #444; padding:6px; text-align:left; }")
        sb.AppendLine("th { background:#333; }")
        sb.AppendLine(".table-block { margin-bottom:50px; }")
        sb.AppendLine("</style>")
        sb.AppendLine("</head>")
        sb.AppendLine("<body>")

        sb.AppendLine("<h1>Database Model Report</h1>")
        ' Local time at the moment of generation, so two reports from the same model never match
        ' byte for byte.
        sb.AppendLine("<p>Generated: " & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss") & "</p>")

        ' The model's text is HTML-encoded, so a comment such as "a < b & c" shows as written.
        For Each tbl In Me.Tables

            sb.AppendLine("<div class='table-block'>")

            sb.AppendLine("<h2>Table: " & Net.WebUtility.HtmlEncode(tbl.Name) & "</h2>")

            sb.AppendLine("<p>")
            sb.AppendLine("<b>Engine:</b> " & Net.WebUtility.HtmlEncode(tbl.Settings.Engine) & "<br>")
            sb.AppendLine("<b>Charset:</b> " & Net.WebUtility.HtmlEncode(tbl.Settings.Charset) & "<br>")
            sb.AppendLine("<b>Collation:</b> " & Net.WebUtility.HtmlEncode(tbl.Settings.Collation) & "<br>")
            sb.AppendLine("<b>Comment:</b> " & Net.WebUtility.HtmlEncode(tbl.Settings.Comment))
            sb.AppendLine("</p>")

            sb.AppendLine("<h3>Columns</h3>")
            sb.AppendLine("<table>")

            sb.AppendLine("<tr>")
            sb.AppendLine("<th>Name</th>")
            sb.AppendLine("<th>Type</th>")
            sb.AppendLine("<th>Length</th>")
            sb.AppendLine("<th>Null</th>")
            sb.AppendLine("<th>PK</th>")
            sb.AppendLine("<th>AI</th>")
            sb.AppendLine("<th>Default</th>")
            sb.AppendLine("<th>Flags</th>")
            sb.AppendLine("<th>Comment</th>")
            sb.AppendLine("</tr>")

            For Each col In tbl.Columns

                sb.AppendLine("<tr>")

                sb.AppendLine("<td>" & Net.WebUtility.HtmlEncode(col.Name) & "</td>")
                sb.AppendLine("<td>" & Net.WebUtility.HtmlEncode(col.DataType) & "</td>")
                ' A length of zero or less is shown as an empty cell, e.g. for a DATE column that
                ' has no length.
                sb.AppendLine("<td>" & If(col.Length > 0, col.Length.ToString(), "") & "</td>")
                ' The header reads "Null", so NotNull = True shows "NO" and NotNull = False shows
                ' "YES".
                sb.AppendLine("<td>" & If(col.NotNull, "NO", "YES") & "</td>")
                ' The check mark displays correctly because the page declares utf-8 in its meta
                ' tag.
                sb.AppendLine("<td>" & If(col.IsPrimaryKey, "✔", "") & "</td>")
                sb.AppendLine("<td>" & If(col.AutoIncrement, "✔", "") & "</td>")
                sb.AppendLine("<td>" & Net.WebUtility.HtmlEncode(col.DefaultValue) & "</td>")
                sb.AppendLine("<td>" & Net.WebUtility.HtmlEncode(col.Flags) & "</td>")
                sb.AppendLine("<td>" & Net.WebUtility.HtmlEncode(col.Comments) & "</td>")

                sb.AppendLine("</tr>")

            Next

            sb.AppendLine("</table>")

            ' Tables without indexes get no Indexes heading at all, rather than an empty table.
            If tbl.Indexes.Count > 0 Then

                sb.AppendLine("<h3>Indexes</h3>")
                sb.AppendLine("<table>")

                sb.AppendLine("<tr>")
                sb.AppendLine("<th>Name</th>")
                sb.AppendLine("<th>Type</th>")
                sb.AppendLine("<th>Columns</th>")
                sb.AppendLine("</tr>")

                For Each idx In tbl.Indexes

                    sb.AppendLine("<tr>")
                    sb.AppendLine("<td>" & Net.WebUtility.HtmlEncode(idx.Name) & "</td>")
                    ' The enum member name is written without encoding, since it is an identifier
                    ' and not user text.
                    sb.AppendLine("<td>" & idx.IndexType.ToString() & "</td>")
                    ' Column names are joined before encoding; e.g. ["id", "name"] becomes "id,
                    ' name".
                    sb.AppendLine("<td>" & Net.WebUtility.HtmlEncode(String.Join(", ", idx.Columns)) & "</td>")
                    sb.AppendLine("</tr>")

                Next

                sb.AppendLine("</table>")

            End If

            sb.AppendLine("</div>")

        Next

        sb.AppendLine("</body>")
        sb.AppendLine("</html>")

        Return sb.ToString()

    End Function

    ''' <summary>
    ''' Matches by Id and not by reference, so an edited copy of a table can replace the one held in
    ''' the list. Does nothing if either argument is Nothing or if no table has that Id.
    ''' </summary>
    Public Sub ReplaceTable(original As DbTable, updated As DbTable)
        If original Is Nothing OrElse updated Is Nothing Then Exit Sub

        For i As Integer = 0 To Me.Tables.Count - 1
            If Me.Tables(i).Id = original.Id Then
                ' Only the first match is replaced, and it stays at the same position, so the DDL
                ' and report order are kept. The Id of updated is not checked against the one it
                ' replaces.
                Me.Tables(i) = updated
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' ConnectionString is read inside the Try, so bad settings such as a negative timeout are also
    ''' returned as a failure with their message instead of being thrown.
    ''' </summary>
    Public Function TestConnection() As (Success As Boolean, ErrorMessage As String)
        Try
            Using conn As New MySqlConnection(Me.ConnectionString)
                conn.Open()
                ' On success ErrorMessage is Nothing; the Using block closes the connection again
                ' before the method returns.
                Return (conn.State = ConnectionState.Open, Nothing)
            End Using
        Catch ex As Exception
            Return (False, ex.Message)
        End Try
    End Function

End Class

End Namespace
