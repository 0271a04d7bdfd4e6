' Drives a modal dialog that creates or edits a table definition. ShowForm prepares a working
' table, and InitializeForm copies its settings into the header fields and fills the column, index
' and standard-insert lists. Each list row keeps its model object in Tag, so cell edits change the
' working table directly. Clicks on column cells either toggle a flag at once or open an inline
' editor, and SubItemEndEditing writes the edited text back to the DbColumn. Renames are passed on
' to indexes and insert rows, and data type changes are normalized through the rule table.
Imports QualeNia.Ixdato.DatabaseDesigner.Core
Imports ListViewEx

Partial Public Class FrmAddEditTable
    Inherits System.Windows.Forms.Form

#Region "ShowForm"
    ''' <summary>
    ''' Returns the working table only when the dialog closes with OK, and Nothing for any other
    ''' result. In edit mode the dialog edits table.Clone() and keeps the passed table as
    ''' _originalTable.
    ''' </summary>
    Public Shared Function ShowForm(owner As IWin32Window, table As DbTable) As DbTable
        Using dlg As New FrmAddEditTable()

            If table IsNot Nothing Then
                dlg._isEditMode = True
                dlg._originalTable = table
                dlg._workingTable = table.Clone()
            Else
                dlg._isEditMode = False
                dlg._workingTable = New DbTable()
            End If

            ' Runs only after _isEditMode and _workingTable are set, because it reads both to fill
            ' the controls.
            dlg.InitializeForm()

            If dlg.ShowDialog(owner) = DialogResult.OK Then
                Return dlg._workingTable
            End If

            Return Nothing
        End Using
    End Function
#End Region

#Region "ApplyDataTypeRules"
    ''' <summary>
    ''' Looks up the column's type case-insensitively, and an unknown type leaves the column
    ''' unchanged. For example, "boolean" allows a default but no length, so the length becomes 0,
    ''' AutoIncrement becomes False and Flags becomes "". The type is then rewritten to "TINYINT(1)"
    ''' with default "0".
    ''' </summary>
    Private Sub ApplyDataTypeRules(it As ListViewItem)
        Dim col As DbColumn = DirectCast(it.Tag, DbColumn)
        Dim rules As Dictionary(Of String, DataTypeRule) = GetDataTypeRules()

        If Not rules.ContainsKey(col.DataType) Then Return
        Dim rule As DataTypeRule = rules(col.DataType)

        ' Clears only the properties the rule forbids, and allowed ones keep their current values
        ' until the type-specific overrides below.
        If Not rule.AllowLength Then col.Length = 0
        If Not rule.AllowAutoIncrement Then col.AutoIncrement = False
        If Not rule.AllowDefault Then col.DefaultValue = ""
        If Not rule.AllowFlags Then col.Flags = ""

        ' The type-specific values are set after the clearing, so they always win. Choosing
        ' varchar resets any length to 150, and datetime replaces any earlier default.
        Select Case col.DataType.ToLower()
            Case "datetime"
                col.DefaultValue = "current_timestamp()"
            Case "boolean"
                col.DataType = "TINYINT(1)"
                col.DefaultValue = "0"
            Case "varchar"
                col.Length = 150
        End Select
    End Sub
#End Region

#Region "EnsurePrimaryIndex"
    ''' <summary>
    ''' Reuses the first index of type Primary, or creates one named from the table name at call
    ''' time. For table "users" with no primary index, that gives "PK_users". The index's column
    ''' list is then replaced, so it always ends up holding exactly the given column.
    ''' </summary>
    Private Sub EnsurePrimaryIndex(columnName As String)
        Dim pkIndex As DbIndex = Nothing

        For Each idx As DbIndex In _workingTable.Indexes
            If idx.IndexType = IndexType.Primary Then
                pkIndex = idx
                Exit For
            End If
        Next

        If pkIndex Is Nothing Then
            pkIndex = New DbIndex() With {
                .Name = "PK_" & _workingTable.Name,
                .IndexType = IndexType.Primary
            }
            _workingTable.Indexes.Add(pkIndex)
        End If

        pkIndex.Columns.Clear()
        pkIndex.Columns.Add(columnName)
    End Sub
#End Region

#Region "GetDataTypeRules"
    ''' <summary>
    ''' Builds a new dictionary on every call. The OrdinalIgnoreCase comparer lets "varchar" and
    ''' "VARCHAR" find the same rule, and types in one group share a single rule instance.
    ''' </summary>
    Private Function GetDataTypeRules() As Dictionary(Of String, DataTypeRule)
        Dim rules As New Dictionary(Of String, DataTypeRule)(StringComparer.OrdinalIgnoreCase)

        ' Numeric
        Dim numericRule As New DataTypeRule With {.AllowLength = True, .AllowAutoIncrement = True, .AllowDefault = True, .AllowFlags = False}
        Dim decimalRule As New DataTypeRule With {.AllowLength = True, .AllowAutoIncrement = False, .AllowDefault = True, .AllowFlags = False}
        Dim bitRule As New DataTypeRule With {.AllowLength = True, .AllowAutoIncrement = False, .AllowDefault = True, .AllowFlags = False}

        rules("TINYINT") = numericRule
        rules("SMALLINT") = numericRule
        rules("MEDIUMINT") = numericRule
        rules("INT") = numericRule
        rules("BIGINT") = numericRule
        rules("DECIMAL") = decimalRule
        rules("FLOAT") = decimalRule
        rules("DOUBLE") = decimalRule
        rules("BIT") = bitRule

        ' Char
        Dim charRule As New DataTypeRule With {.AllowLength = True, .AllowAutoIncrement = False, .AllowDefault = True, .AllowFlags = False}
        Dim textRule As New DataTypeRule With {.AllowLength = False, .AllowAutoIncrement = False, .AllowDefault = False, .AllowFlags = False}
        Dim flagsRule As New DataTypeRule With {.AllowLength = False, .AllowAutoIncrement = False, .AllowDefault = True, .AllowFlags = True}

        rules("CHAR") = charRule
        rules("VARCHAR") = charRule
        rules("TINYTEXT") = textRule
        rules("TEXT") = textRule
        rules("MEDIUMTEXT") = textRule
        rules("LONGTEXT") = textRule
        rules("ENUM") = flagsRule
        rules("SET") = flagsRule

        ' Binary
        Dim binaryRule As New DataTypeRule With {.AllowLength = True, .AllowAutoIncrement = False, .AllowDefault = False, .AllowFlags = False}
        Dim blobRule As New DataTypeRule With {.AllowLength = False, .AllowAutoIncrement = False, .AllowDefault = False, .AllowFlags = False}

        rules("BINARY") = binaryRule
        rules("VARBINARY") = binaryRule
        rules("TINYBLOB") = blobRule
        rules("BLOB") = blobRule
        rules("MEDIUMBLOB") = blobRule
        rules("LONGBLOB") = blobRule

        ' Datum
        Dim datumRule As New DataTypeRule With {.AllowLength = False, .AllowAutoIncrement = False, .AllowDefault = True, .AllowFlags = False}

        rules("DATE") = datumRule
        rules("DATETIME") = datumRule
        rules("TIMESTAMP") = datumRule
        rules("TIME") = datumRule
        rules("YEAR") = datumRule

        ' Other
        rules("JSON") = New DataTypeRule With {.AllowLength = False, .AllowAutoIncrement = False, .AllowDefault = False, .AllowFlags = False}
        rules("BOOLEAN") = New DataTypeRule With {.AllowLength = False, .AllowAutoIncrement = False, .AllowDefault = True, .AllowFlags = False}

        Return rules
    End Function
#End Region

#Region "InitializeForm"
    Private Sub InitializeForm()
        Me.Text = If(_isEditMode, "Edit Table", "New Table")

        TxtTableName.Text = _workingTable.Name

        ' Creates empty settings when none exist, so the reads below and later saves never meet a
        ' missing Settings object.
        If _workingTable.Settings Is Nothing Then
            _workingTable.Settings = New DbTableSettings()
        End If

        CbTableType.Text = _workingTable.Settings.Engine
        CbCharSet.Text = _workingTable.Settings.Charset
        CbCollation.Text = _workingTable.Settings.Collation
        TxtIncrement.Text = _workingTable.Settings.AutoIncrement.ToString()
        TxtComments.Text = _workingTable.Settings.Comment

        LoadColumns()
        LoadIndexes()

        LoadStandardInsert()
    End Sub
#End Region

#Region "LoadColumns"
    ''' <summary>
    ''' Editing is ended before Items.Clear removes the rows, so no inline editor stays bound to a
    ''' removed item.
    ''' </summary>
    Private Sub LoadColumns()
        LvColumns.EndEditing(False)

        LvColumns.BeginUpdate()
        LvColumns.Items.Clear()

        If _workingTable Is Nothing Then
            LvColumns.EndUpdate()
            Exit Sub
        End If

        For Each col As DbColumn In _workingTable.Columns
            ' The item text is the icon column. SubItems 1 to 9 hold name, type, length, not-null,
            ' auto-increment, primary key, flags, default and comment, which are the indexes the
            ' click and end-editing handlers use.
            Dim it As New ListViewItem("")
            it.ImageKey = If(col.IsPrimaryKey, "pk", "column")

            With it.SubItems
                .Add(col.Name)
                .Add(col.DataType)
                ' A length of 0 or less is shown as an empty cell.
                .Add(If(col.Length > 0, col.Length.ToString(), ""))

                .Add(If(col.NotNull, "✔", "❌"))
                .Add(If(col.AutoIncrement, "✔", "❌"))
                .Add(If(col.IsPrimaryKey, "✔", "❌"))

                .Add(col.Flags)            '7 Flags/Values
                .Add(col.DefaultValue)     '8 Default
                .Add(col.Comments)         '9 Kommentar
            End With

            it.Tag = col
            LvColumns.Items.Add(it)
        Next

        LvColumns.EndUpdate()
    End Sub
#End Region

#Region "LoadIndexes"
    ''' <summary>
    ''' Also empties LstIndexColumns, so the column list of a previously selected index does not
    ''' stay visible after a reload.
    ''' </summary>
    Private Sub LoadIndexes()
        LvIndexes.BeginUpdate()
        LvIndexes.Items.Clear()
        LstIndexColumns.Items.Clear()

        If _workingTable Is Nothing Then
            LvIndexes.EndUpdate()
            Exit Sub
        End If

        For Each idx As DbIndex In _workingTable.Indexes
            Dim it As New ListViewItem("")
            Select Case idx.IndexType
                Case IndexType.Primary : it.ImageKey = "pk"
                Case IndexType.Unique : it.ImageKey = "unique"
                Case Else : it.ImageKey = "index"
            End Select

            it.SubItems.Add(idx.Name)
            it.SubItems.Add(idx.IndexType.ToString())
            it.Tag = idx
            LvIndexes.Items.Add(it)
        Next

        LvIndexes.EndUpdate()
    End Sub
#End Region

#Region "LoadStandardInsert"
    ''' <summary>
    ''' Rebuilds the headers from the current columns in their order, then lays out each insert row
    ''' by column name.
    ''' </summary>
    Private Sub LoadStandardInsert()
        LvStandardInsert.BeginUpdate()
        LvStandardInsert.Items.Clear()
        LvStandardInsert.Columns.Clear()

        If _workingTable Is Nothing Then
            LvStandardInsert.EndUpdate()
            Exit Sub
        End If

        For Each col As DbColumn In _workingTable.Columns
            Dim colHeader As New ColumnHeader() With {
                .Text = col.Name,
                .Width = 120
            }
            LvStandardInsert.Columns.Add(colHeader)
        Next

        For Each insertRow As Dictionary(Of String, String) In _workingTable.StandardInsert
            Dim lvItem As New ListViewItem()
            Dim firstCell As Boolean = True

            ' A key missing from the row gives an empty cell, and keys that match no column are
            ' not shown. With columns id and name and row {name: "x"}, the item text is "" and its
            ' subitem is "x".
            For Each col As DbColumn In _workingTable.Columns
                Dim value As String = ""
                If insertRow.ContainsKey(col.Name) Then
                    value = insertRow(col.Name)
                End If

                ' A ListView's first column is the item's own Text, so only the later values
                ' become subitems.
                If firstCell Then
                    lvItem.Text = value
                    firstCell = False
                Else
                    lvItem.SubItems.Add(value)
                End If
            Next

            ' The row dictionary is kept in Tag so the visible row stays tied to its underlying
            ' data.
            lvItem.Tag = insertRow
            LvStandardInsert.Items.Add(lvItem)
        Next

        LvStandardInsert.EndUpdate()
    End Sub
#End Region

#Region "LvColumns_MouseUp"
    Private Sub LvColumns_MouseUp(sender As Object, e As MouseEventArgs) Handles LvColumns.MouseUp
        LvColumns.EndEditing(False)

        ' A right-click anywhere on the column list reuses the toolbar's add-column handler.
        If e.Button = MouseButtons.Right Then
            TsbColumnsAdd_Click(Nothing, Nothing)
        End If
    End Sub
#End Region

#Region "LvColumns_SubItemClicked"
    ''' <summary>
    ''' Remembers the clicked row in CurrentEditingRow. Text cells open the text box editor, the
    ''' type cell opens the combo box, and flag cells are toggled at once. A click on subitem 0
    ''' matches no case.
    ''' </summary>
    Private Sub LvColumns_SubItemClicked(sender As Object, e As SubItemEventArgs) Handles LvColumns.SubItemClicked
        Dim it As ListViewItem = e.Item
        Dim col As DbColumn = CType(it.Tag, DbColumn)
        CurrentEditingRow = e.Item.Index


        Select Case e.SubItem
            Case 1 ' Name
                LvColumns.StartEditing(TxtColumnsCellEditor, it, e.SubItem)

            Case 2 ' DataType
                LvColumns.StartEditing(CbColumnCellEditor, it, e.SubItem)

            Case 3 ' Length
                LvColumns.StartEditing(TxtColumnsCellEditor, it, e.SubItem)

            Case 4 ' NotNull
                ' Toggles bypass SubItemEndEditing, so the cell text is refreshed here from the
                ' model.
                col.NotNull = Not col.NotNull
                it.SubItems(4).Text = If(col.NotNull, "✔", "❌")

            Case 5 ' AutoIncrement
                col.AutoIncrement = Not col.AutoIncrement
                it.SubItems(5).Text = If(col.AutoIncrement, "✔", "❌")

            Case 6 ' PrimaryKey
                TogglePrimaryKey(col)

            Case 7 ' Flags
                LvColumns.StartEditing(TxtColumnsCellEditor, it, e.SubItem)

            Case 8 ' DefaultValue
                LvColumns.StartEditing(TxtColumnsCellEditor, it, e.SubItem)

            Case 9 ' Comments
                LvColumns.StartEditing(TxtColumnsCellEditor, it, e.SubItem)

        End Select

        ' Runs after every click, including toggles and clicks that only open an editor.
        SyncStandardInsertColumns()
    End Sub
#End Region

#Region "LvColumns_SubItemEndEditing"
    Private Sub LvColumns_SubItemEndEditing(sender As Object, e As SubItemEndEditingEventArgs) Handles LvColumns.SubItemEndEditing
        ' Returns early when the event carries no item, before Tag is cast to a DbColumn.
        If e Is Nothing OrElse e.Item Is Nothing Then Exit Sub

        Dim it As ListViewItem = e.Item
        Dim col As DbColumn = CType(it.Tag, DbColumn)

        Select Case e.SubItem
            Case 1 ' Name
                ' Indexes and insert rows are renamed before col.Name changes, because they are
                ' matched by the old name.
                RenameColumnInIndexes(col.Name, e.DisplayText)
                RenameColumnInStandardInsert(col.Name, e.DisplayText)
                col.Name = e.DisplayText
                it.SubItems(1).Text = e.DisplayText

            Case 2 ' DataType
                col.DataType = e.DisplayText
                ' The rules can clear or reset the length, auto-increment, flags and default, so
                ' those cells are refreshed from the column rather than from the typed text.
                ApplyDataTypeRules(it)
                it.SubItems(2).Text = col.DataType
                it.SubItems(3).Text = If(col.Length > 0, col.Length.ToString(), "")
                it.SubItems(5).Text = If(col.AutoIncrement, "✔", "❌")
                it.SubItems(7).Text = col.Flags
                it.SubItems(8).Text = col.DefaultValue

            Case 3 ' Length
                ' Text that is not numeric, or a number beyond the Integer range, is discarded, and
                ' the column keeps its previous length.
                If IsNumeric(e.DisplayText) AndAlso Math.Abs(CDbl(e.DisplayText)) <= Integer.MaxValue Then
                    ' CInt rounds a fractional entry, so "12.7" is stored and shown as 13.
                    col.Length = CInt(e.DisplayText)
                    it.SubItems(3).Text = col.Length.ToString()
                End If

            Case 7 ' Flags
                ' Flags and default are stored as typed, because the type rules run only when the
                ' data type changes.
                col.Flags = e.DisplayText
                it.SubItems(7).Text = e.DisplayText

            Case 8 ' DefaultValue
                col.DefaultValue = e.DisplayText
                it.SubItems(8).Text = e.DisplayText

            Case 9 ' Kommentar
                col.Comments = e.DisplayText
                it.SubItems(9).Text = e.DisplayText
        End Select
        IgnoreNextMouseDown = True
        ' Runs after every finished edit, so a rename or type change also reaches the
        ' standard-insert grid.
        SyncStandardInsertColumns()
    End Sub
#End Region

End Class
