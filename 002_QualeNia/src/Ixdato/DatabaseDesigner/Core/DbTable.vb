' DbTable holds one table's schema (columns, indexes, constraints, relations, engine settings,
' seed rows) along with its canvas position and size, and turns it into MySQL-style DDL. Clone
' creates an empty table and has CopyFrom fill it, which copies the scalar values and rebuilds
' every list from element clones. GenerateDDL writes the CREATE TABLE text with its columns,
' primary key, other keys and table options. Foreign keys are left out of that text and come back
' from GenerateForeignKeyDDL as separate ALTER TABLE statements.
Namespace Ixdato.DatabaseDesigner.Core

    Public Class DbTable

        Public Property AutoIncrementStart As Integer

        ''' <summary>
        ''' Character set for the entire table (Optional).
        ''' </summary>
        Public Property Charset As String

        ''' <summary>
        ''' Collation for the entire table (Optional).
        ''' </summary>
        Public Property Collation As String

        ''' <summary>
        ''' Every list property starts non-null, so CopyFrom can call Clear and Add on the target
        ''' without checking first.
        ''' </summary>
        Public Property Columns As List(Of DbColumn) = New List(Of DbColumn)

        ''' <summary>
        ''' Known as 'definition' in other interfaces.
        ''' </summary>
        Public Property Comments As String

        Public Property Constraints As List(Of DbConstraint) = New List(Of DbConstraint)

        Public Property Id As Guid = Guid.NewGuid()

        Public Property Indexes As List(Of DbIndex) = New List(Of DbIndex)

        Public Property Name As String

        Public Property PositionX As Single

        Public Property PositionY As Single

        Public Property Relations As List(Of DbRelation) = New List(Of DbRelation)

        ''' <summary>
        ''' Advanced settings (Optional).
        ''' </summary>
        Public Property Settings As DbTableSettings = New DbTableSettings()

        ''' <summary>
        ''' Each dictionary is one seed row. CopyFrom puts every row into a new dictionary, so
        ''' changing a cloned row leaves the source row as it was.
        ''' </summary>
        Public Property StandardInsert As List(Of Dictionary(Of String, String)) = New List(Of Dictionary(Of String, String))

        ''' <summary>
        ''' Could be "MyISAM", "InnoDB", "CSV", etc. If we want a user-friendly name, like in Table Options > Engine > "Do Not Change", it's stored here.
        ''' </summary>
        Public Property TableType As String

        Public Property VisualHeight As Integer

        Public Property VisualWidth As Integer

        Public Property ZoneId As Guid?

        ''' <summary>
        ''' Returns a deep copy of this table object.
        ''' </summary>
        Public Function Clone() As DbTable
            ' Quick approach: Create a new table, copy references & deep copy list items.
            Dim clonedTable As New DbTable()
            ' The clone keeps the source Id, because CopyFrom copies it as is.
            clonedTable.CopyFrom(Me)
            Return clonedTable
        End Function

        ''' <summary>
        ''' Copies values from another DbTable (deep copy for lists).
        ''' </summary>
        Public Sub CopyFrom(src As DbTable)
            ' Copying Id gives the copy the same identity as the source rather than a new Guid.
            Me.Id = src.Id
            Me.Name = src.Name
            Me.TableType = src.TableType
            Me.Charset = src.Charset
            Me.Collation = src.Collation
            Me.AutoIncrementStart = src.AutoIncrementStart
            Me.Comments = src.Comments
            Me.PositionX = src.PositionX
            Me.PositionY = src.PositionY
            Me.VisualHeight = src.VisualHeight
            Me.VisualWidth = src.VisualWidth
            Me.ZoneId = src.ZoneId

            ' When the source has no Settings, the target keeps its current Settings. For a fresh
            ' clone that is the default DbTableSettings, so Settings is never set to Nothing here.
            If src.Settings IsNot Nothing Then
                Me.Settings = src.Settings.Clone()
            End If

            ' Deep copy each collection.
            Me.Columns.Clear()
            ' Each list is cleared before it is refilled, so CopyFrom on an existing table
            ' replaces its contents instead of appending. The source lists must not be Nothing,
            ' because For Each over Nothing throws.
            For Each c In src.Columns
                Me.Columns.Add(c.Clone())
            Next

            Me.Indexes.Clear()
            For Each i In src.Indexes
                Me.Indexes.Add(i.Clone())
            Next

            Me.Constraints.Clear()
            For Each cst In src.Constraints
                Me.Constraints.Add(cst.Clone())
            Next

            Me.Relations.Clear()
            For Each rel In src.Relations
                Me.Relations.Add(rel.Clone())
            Next

            Me.StandardInsert.Clear()
            For Each dic In src.StandardInsert
                Me.StandardInsert.Add(New Dictionary(Of String, String)(dic))
            Next
        End Sub

        ''' <summary>
        ''' Generates the CREATE TABLE statement for this table.
        ''' </summary>
        Public Function GenerateDDL() As String
            Dim sb As New Text.StringBuilder
            ' Name goes between backticks without escaping, and so do the column, index and
            ' constraint names below.
            sb.AppendLine(String.Format("CREATE TABLE `{0}` (", Name))

            Dim columnLines As New List(Of String)

            ' --- Process columns ---
            For Each col In Columns
                columnLines.Add(String.Format("  {0}", col.GenerateDDL()))
            Next

            ' --- Primary key ---
            Dim primaryKeyColumns = New List(Of DbColumn)
            ' The primary key comes from the IsPrimaryKey flags on the columns. This is why
            ' Primary entries in Indexes are skipped further down.
            For Each col In Columns
                If col.IsPrimaryKey Then primaryKeyColumns.Add(col)
            Next
            If primaryKeyColumns.Count > 0 Then
                Dim primaryKeyColumnNames = ""
                ' For example, the key columns id and org_id give "`id`, `org_id`".
                For i = 0 To primaryKeyColumns.Count - 1
                    If i > 0 Then
                        primaryKeyColumnNames &= ", "
                    End If
                    primaryKeyColumnNames &= String.Format("`{0}`", primaryKeyColumns(i).Name)
                Next
                ' The PRIMARY KEY line goes after all column lines and before the index lines. The
                ' lines are joined with a comma and a newline, so the last one has no trailing
                ' comma.
                columnLines.Add(String.Format("  PRIMARY KEY ({0})", primaryKeyColumnNames))
            End If

            ' --- Indexes ---
            For Each index In Indexes
                Dim indexColumns = ""
                For j = 0 To index.Columns.Count - 1
                    If j > 0 Then
                        indexColumns &= ", "
                    End If
                    indexColumns &= String.Format("`{0}`", index.Columns(j))
                Next
                ' Index types without a Case here add no line.
                Select Case index.IndexType
                    Case IndexType.Primary
                        ' This should already be done above.
                    Case IndexType.Unique
                        columnLines.Add(String.Format("  UNIQUE KEY `{0}` ({1})", index.Name, indexColumns))
                    Case IndexType.Index
                        columnLines.Add(String.Format("  KEY `{0}` ({1})", index.Name, indexColumns))
                    Case IndexType.FullText
                        columnLines.Add(String.Format("  FULLTEXT KEY `{0}` ({1})", index.Name, indexColumns))
                    Case IndexType.Spatial
                        columnLines.Add(String.Format("  SPATIAL KEY `{0}` ({1})", index.Name, indexColumns))
                End Select
            Next

            ' --- Constraints (foreign keys handled elsewhere) ---
            ' Foreign keys are generated separately in GenerateForeignKeyDDL.

            sb.AppendLine(String.Join("," & Environment.NewLine, columnLines))
            sb.Append(")")

            ' --- Table options ---
            If Settings IsNot Nothing Then
                ' Engine and charset are written whenever Settings exists, even if they are empty.
                ' The table's own Charset, Collation and AutoIncrementStart properties are not
                ' used in this method.
                sb.Append(String.Format(" ENGINE={0}", Settings.Engine))
                sb.Append(String.Format(" DEFAULT CHARSET={0}", Settings.Charset))
                If Not String.IsNullOrWhiteSpace(Settings.Collation) Then
                    sb.Append(" COLLATE=" & Settings.Collation)
                End If
                ' The default value 1 is left out. For example, 100 becomes " AUTO_INCREMENT=100".
                If Settings.AutoIncrement > 1 Then
                    sb.Append(" AUTO_INCREMENT=" & Settings.AutoIncrement)
                End If
                If Not String.IsNullOrWhiteSpace(Settings.Comment) Then
                    ' Backslashes and single quotes are doubled. For example, it's becomes
                    ' COMMENT='it''s' and C:\data becomes COMMENT='C:\\data'.
                    sb.Append(" COMMENT='" & Settings.Comment.Replace("\", "\\").Replace("'", "''") & "'")
                End If
            End If

            ' The statement ends with ";" and a line break.
            sb.AppendLine(";")
            Return sb.ToString()
        End Function

        ''' <summary>
        ''' Generate DDL for foreign keys.
        ''' </summary>
        Public Function GenerateForeignKeyDDL() As List(Of String)
            Dim foreignKeyDdl As New List(Of String)

            For Each c In Constraints
                ' Only ForeignKey constraints produce output, and every other constraint type is
                ' skipped.
                If c.Type <> ConstraintType.ForeignKey Then Continue For

                Dim sourceCols = ""
                For i = 0 To c.Columns.Count - 1
                    If i > 0 Then sourceCols &= ", "
                    sourceCols &= String.Format("`{0}`", c.Columns(i))
                Next

                Dim refCols = ""
                For i = 0 To c.ReferenceColumns.Count - 1
                    If i > 0 Then refCols &= ", "
                    refCols &= String.Format("`{0}`", c.ReferenceColumns(i))
                Next

                ' The interpolated string spans several lines, so each statement keeps its line
                ' breaks and indentation. For example, orders with fk_user on user_id referencing
                ' users(id) gives ALTER TABLE `orders` ADD CONSTRAINT `fk_user` FOREIGN KEY
                ' (`user_id`) REFERENCES `users` (`id`);
                foreignKeyDdl.Add(
                                        $"ALTER TABLE `{Name}` 
          ADD CONSTRAINT `{c.Name}` 
          FOREIGN KEY ({sourceCols}) 
          REFERENCES `{c.ReferenceTable}` ({refCols});"
                                    )
            Next

            ' A table with no foreign keys returns an empty list, not Nothing.
            Return foreignKeyDdl
        End Function

    End Class
End Namespace
