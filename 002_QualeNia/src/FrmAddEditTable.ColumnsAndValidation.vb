' Handles the column and index editing and the validation of a table-design form. All edits go to
' the shared `_workingTable`: its Columns, Indexes, Constraints and StandardInsert sample rows.
' After each change the list views are rebuilt through LoadColumns, LoadIndexes and
' LoadStandardInsert. Renames and removals have to reach indexes and sample rows as well, so
' column names stay in step across them. The form keeps at most one primary-key column, placed
' first. ValidateBeforeSave checks the table in a fixed order and stops at the first problem it
' finds.
Imports System.ComponentModel
Imports QualeNia.Ixdato.DatabaseDesigner.Core

Partial Public Class FrmAddEditTable
    Inherits System.Windows.Forms.Form

    Private Sub LvIndexes_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LvIndexes.SelectedIndexChanged

        ' The list is cleared before the selection check, so it also ends up empty when the
        ' selection is removed.
        LstIndexColumns.Items.Clear()

        If LvIndexes.SelectedItems.Count = 0 Then Exit Sub

        ' Only the first selected row is shown, and its Tag must hold a DbIndex or the cast
        ' throws.
        Dim idx As DbIndex = DirectCast(LvIndexes.SelectedItems(0).Tag, DbIndex)

        For Each colName As String In idx.Columns
            LstIndexColumns.Items.Add(colName)
        Next

    End Sub



    ''' <summary>
    ''' Builds a rough singular form for the default key name of a table, and always returns
    ''' lowercase text.
    ''' </summary>
    Private Function MakeSingular(name As String) As String

        name = name.ToLower()

        If name.EndsWith("ies") Then
            ' For example "categories" becomes "category".
            Return name.Substring(0, name.Length - 3) & "y"

        ElseIf name.EndsWith("ses") OrElse
               name.EndsWith("xes") OrElse
               name.EndsWith("zes") Then

            ' Only "es" is dropped, so "boxes" becomes "box" and "addresses" becomes "address".
            Return name.Substring(0, name.Length - 2)

        ElseIf name.EndsWith("s") AndAlso Not name.EndsWith("ss") Then

            ' A single trailing "s" is dropped, so "users" becomes "user", but a word ending in
            ' "ss" such as "class" is left as is.
            Return name.Substring(0, name.Length - 1)

        End If

        Return name

    End Function


    ''' <summary>
    ''' Finds the column by reference, not by name, so the instance passed in must be the one stored
    ''' in Columns.
    ''' </summary>
    Private Sub MoveColumnToTop(col As DbColumn)

        Dim index As Integer = -1

        For i As Integer = 0 To _workingTable.Columns.Count - 1

            If _workingTable.Columns(i) Is col Then
                index = i
                Exit For
            End If

        Next

        ' Nothing happens when the column is already first (index 0) or was not found (-1).
        If index > 0 Then
            _workingTable.Columns.RemoveAt(index)
            _workingTable.Columns.Insert(0, col)
        End If

    End Sub

    ''' <summary>
    ''' Walks backwards so that RemoveAt does not shift entries that have not been checked yet.
    ''' Every index of type Primary is removed, whichever column it covers.
    ''' </summary>
    Private Sub RemovePrimaryIndex(columnName As String)

        For i As Integer = _workingTable.Indexes.Count - 1 To 0 Step -1

            Dim idx = _workingTable.Indexes(i)

            If idx.IndexType = IndexType.Primary Then
                _workingTable.Indexes.RemoveAt(i)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Renames the column inside every index that lists it, matching the old name without regard to
    ''' case.
    ''' </summary>
    Private Sub RenameColumnInIndexes(oldName As String, newName As String)

        If String.IsNullOrWhiteSpace(oldName) Then Exit Sub
        If String.IsNullOrWhiteSpace(newName) Then Exit Sub
        If oldName = newName Then Exit Sub

        For Each idx In _workingTable.Indexes

            For i As Integer = 0 To idx.Columns.Count - 1

                If String.Compare(idx.Columns(i), oldName, True) = 0 Then
                    idx.Columns(i) = newName
                End If

            Next

        Next

    End Sub

    ''' <summary>
    ''' Moves a sample-row value from the old key to the new one, and overwrites any value already
    ''' stored under the new key.
    ''' </summary>
    Private Sub RenameColumnInStandardInsert(oldName As String, newName As String)

        If String.IsNullOrWhiteSpace(oldName) Then Exit Sub
        If String.IsNullOrWhiteSpace(newName) Then Exit Sub
        If oldName = newName Then Exit Sub

        For Each row In _workingTable.StandardInsert

            ' The key lookup uses the dictionary's own comparer, unlike the case-insensitive
            ' matching used elsewhere in this form.
            If row.ContainsKey(oldName) Then

                Dim val As String = row(oldName)

                row.Remove(oldName)

                If Not row.ContainsKey(newName) Then
                    row.Add(newName, val)
                Else
                    row(newName) = val
                End If

            End If

        Next

    End Sub

    ''' <summary>
    ''' Makes each sample row hold exactly one key for each table column, then refreshes the
    ''' sample-data grid.
    ''' </summary>
    Private Sub SyncStandardInsertColumns()

        If _workingTable Is Nothing Then Exit Sub

        Dim tableCols As List(Of String) = New List(Of String)

        For Each col As DbColumn In _workingTable.Columns
            tableCols.Add(col.Name)
        Next

        For Each row In _workingTable.StandardInsert

            ' Keys to drop are collected first, because a dictionary cannot be changed while its
            ' Keys collection is being enumerated.
            Dim toRemove As List(Of String) = New List(Of String)

            For Each key As String In row.Keys

                Dim exists As Boolean = False

                For Each col As String In tableCols
                    ' Keys match columns without regard to case, so a key "ID" survives for a
                    ' column named "id".
                    If String.Compare(col, key, True) = 0 Then
                        exists = True
                        Exit For
                    End If
                Next

                If exists = False Then toRemove.Add(key)

            Next

            For Each key As String In toRemove
                row.Remove(key)
            Next

            For Each col As String In tableCols
                If row.ContainsKey(col) = False Then
                    ' New columns start with an empty value in each existing row.
                    row.Add(col, "")
                End If
            Next

        Next

        LoadStandardInsert()

    End Sub

    ''' <summary>
    ''' Turns a column default into SQL text. Values that already look like literals or expressions
    ''' pass through trimmed, and anything else is quoted.
    ''' </summary>
    Private Function NormalizeDefaultValue(value As String) As String

        If String.IsNullOrWhiteSpace(value) Then Return value

        Dim v As String = value.Trim()

        ' Already quoted
        If v.StartsWith("'") AndAlso v.EndsWith("'") Then
            ' Text that is already in single quotes is returned as it is, with no escaping.
            Return v
        End If

        Dim upper As String = v.ToUpper()

        ' Reserved words or expressions
        If upper = "NULL" Then Return v
        If upper = "CURRENT_TIMESTAMP" Then Return v
        ' Any text holding both parentheses counts as a function call or expression, such as
        ' "NOW()".
        If upper.Contains("(") AndAlso upper.Contains(")") Then Return v

        ' Numeric?
        Dim num As Double
        ' Double.TryParse uses the current culture, so what counts as a number follows the
        ' machine's settings.
        If Double.TryParse(v, num) Then Return v

        ' Boolean
        If upper = "TRUE" OrElse upper = "FALSE" Then Return v

        ' Otherwise treat as string literal
        Return "'" & v.Replace("\", "\\").Replace("'", "''") & "'"

    End Function

    ''' <summary>
    ''' Checks the table name, the columns and the indexes in order. The first failure shows a
    ''' message and returns False, and True means every check passed.
    ''' </summary>
    Private Function ValidateBeforeSave() As Boolean

        Dim tableName As String = TxtTableName.Text.Trim()

        If String.IsNullOrWhiteSpace(tableName) Then

            FrmMsgBox.ShowMessage(
                Me,
                "Table name is required.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)

            Return False

        End If

        ' Indexing character 0 is safe here because the whitespace check above has already
        ' rejected empty names.
        If Char.IsDigit(tableName(0)) Then

            FrmMsgBox.ShowMessage(
                Me,
                "Table name cannot start with a number.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)

            Return False

        End If

        If tableName.Contains(" ") Then

            FrmMsgBox.ShowMessage(
                Me,
                "Table name cannot contain spaces.",
                FrmMsgBox.msgButtonMode.msgOkOnly,
                FrmMsgBox.msgAlertMode.msgInfo)

            Return False

        End If

        If _workingTable.Columns.Count = 0 Then

            FrmMsgBox.ShowMessage(
                Me,
                "Table must contain at least one column.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)

            Return False

        End If

        ' Exactly one column must be flagged IsPrimaryKey. Both zero and two or more are rejected
        ' below.
        Dim pkCount As Integer = 0

        For Each col As DbColumn In _workingTable.Columns
            If col.IsPrimaryKey Then pkCount += 1
        Next

        If pkCount = 0 Then

            FrmMsgBox.ShowMessage(
                Me,
                "Table must contain a primary key.",
                FrmMsgBox.msgButtonMode.msgOkOnly,
                FrmMsgBox.msgAlertMode.msgInfo
            )

            Return False

        End If

        If pkCount > 1 Then

            FrmMsgBox.ShowMessage(
                Me,
                "Table cannot contain more than one primary key.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)

            Return False

        End If

        Dim colNames As List(Of String) = New List(Of String)

        For Each col As DbColumn In _workingTable.Columns

            ' Defaults are normalized in place during validation. Columns before a failing one
            ' stay rewritten even when False is returned.
            If String.IsNullOrWhiteSpace(col.DefaultValue) = False Then
                col.DefaultValue = NormalizeDefaultValue(col.DefaultValue)
            End If

            If String.IsNullOrWhiteSpace(col.Name) Then
                FrmMsgBox.ShowMessage(
                    Me,
                    "Column name cannot be empty.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)
                Return False
            End If

            If Char.IsDigit(col.Name(0)) Then
                FrmMsgBox.ShowMessage(
                    Me,
                    "Column name cannot start with a number: " & col.Name,
                    FrmMsgBox.msgButtonMode.msgOkOnly,
                    FrmMsgBox.msgAlertMode.msgInfo
                )
                Return False
            End If

            For Each existingName As String In colNames

                ' Column names are compared without regard to case, so "Name" and "name" count as
                ' duplicates.
                If String.Compare(existingName, col.Name, True) = 0 Then
                    FrmMsgBox.ShowMessage(
                        Me,
                        "Duplicate column name: " & col.Name, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)
                    Return False
                End If

            Next

            colNames.Add(col.Name)

        Next

        Dim idxNames As List(Of String) = New List(Of String)

        For Each idx As DbIndex In _workingTable.Indexes

            If String.IsNullOrWhiteSpace(idx.Name) Then
                FrmMsgBox.ShowMessage(
                    Me,
                    "Index name cannot be empty.", FrmMsgBox.msgButtonMode.msgOkOnly,
                    FrmMsgBox.msgAlertMode.msgInfo
                )
                Return False
            End If

            ' An index left with no columns, for example after the columns were removed by the
            ' toolbar button, blocks the save here.
            If idx.Columns.Count = 0 Then
                FrmMsgBox.ShowMessage(
                    Me,
                    "Index '" & idx.Name & "' must contain at least one column.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)
                Return False
            End If

            For Each n As String In idxNames

                If String.Compare(n, idx.Name, True) = 0 Then
                    FrmMsgBox.ShowMessage(
                        Me,
                        "Duplicate index name: " & idx.Name, FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)
                    Return False
                End If

            Next
            idxNames.Add(idx.Name)
        Next

        Return True

    End Function



    ''' <summary>
    ''' Switches primary-key status. Setting a key clears it from every other column, so at most one
    ''' key column exists.
    ''' </summary>
    Private Sub TogglePrimaryKey(col As DbColumn)

        If col.IsPrimaryKey Then

            col.IsPrimaryKey = False

            RemovePrimaryIndex(col.Name)

        Else

            For Each c As DbColumn In _workingTable.Columns
                c.IsPrimaryKey = False
            Next

            col.IsPrimaryKey = True

            ' The new key column is moved to position 0. The Up and Down buttons then keep it
            ' there.
            MoveColumnToTop(col)

            EnsurePrimaryIndex(col.Name)

        End If

        ' Both lists are rebuilt, because the column order and the index set may both have
        ' changed.
        LoadColumns()
        LoadIndexes()

    End Sub

    Private Sub TsbColumnsAdd_Click(sender As Object, e As EventArgs) Handles TsbColumnsAdd.Click

        If _workingTable Is Nothing Then Exit Sub

        Dim newCol As DbColumn = Nothing

        ' The first column added to an empty table becomes an auto-increment INT primary key with
        ' a matching primary index. For example table "Orders" gives column "id_order" and index
        ' "PK_Orders".
        If _workingTable.Columns.Count = 0 Then

            Dim tableName As String = TxtTableName.Text.Trim()

            If String.IsNullOrWhiteSpace(tableName) Then
                tableName = "table"
            End If

            Dim singular As String = MakeSingular(tableName)

            newCol = New DbColumn() With {
                .Name = "id_" & singular.ToLower(),
                .DataType = "INT",
                .Length = 0,
                .NotNull = True,
                .AutoIncrement = True,
                .IsPrimaryKey = True,
                .DefaultValue = "",
                .Flags = "",
                .Comments = ""
            }

            ' The index name uses the trimmed table text as typed (or "table"), not the singular
            ' form.
            Dim pkIndex As DbIndex = New DbIndex() With {
                .Name = "PK_" & tableName,
                .IndexType = IndexType.Primary
            }

            pkIndex.Columns.Add(newCol.Name)

            _workingTable.Indexes.Add(pkIndex)

        Else

            Dim baseName As String = "column"
            Dim counter As Integer = 1
            Dim candidate As String = ""

            ' Tries column1, column2 and so on, and takes the first name not already used
            ' regardless of case. With column1 and COLUMN3 present it picks column2.
            Dim exists As Boolean = True

            While exists = True

                candidate = baseName & counter.ToString()
                exists = False

                For Each c As DbColumn In _workingTable.Columns

                    If String.Compare(c.Name, candidate, True) = 0 Then
                        exists = True
                        Exit For
                    End If

                Next

                ' The counter moves on even after a hit, but candidate already holds the chosen
                ' name when the loop ends.
                counter += 1

            End While

            newCol = New DbColumn() With {
                .Name = candidate,
                .DataType = "INT"
            }

        End If

        _workingTable.Columns.Add(newCol)

        LoadColumns()
        LoadIndexes()

        ' After the rebuild, the new row is found by its Tag reference, selected, and opened in
        ' the cell editor at sub-item 1.
        LvColumns.SelectedItems.Clear()
        LvColumns.Focus()

        For Each item As ListViewItem In LvColumns.Items

            If item.Tag Is newCol Then

                item.Selected = True
                item.Focused = True
                item.EnsureVisible()

                LvColumns.StartEditing(TxtColumnsCellEditor, item, 1)

                Exit For

            End If

        Next

    End Sub

    Private Sub TsbColumsRemove_Click(sender As Object, e As EventArgs) Handles TsbColumsRemove.Click

        ' Any open cell edit is ended before the data changes under it.
        LvColumns.EndEditing(False)

        If _workingTable Is Nothing Then Exit Sub
        If LvColumns.SelectedItems.Count = 0 Then Exit Sub

        Dim removedColumns As List(Of String) = New List(Of String)

        ' Names are gathered before anything is removed, because the selected items point at rows
        ' that LoadColumns is about to rebuild.
        For Each item As ListViewItem In LvColumns.SelectedItems
            Dim col As DbColumn = DirectCast(item.Tag, DbColumn)
            removedColumns.Add(col.Name)
        Next

        ' Walks backwards so that RemoveAt does not skip the entry after a removed one.
        For i As Integer = _workingTable.Columns.Count - 1 To 0 Step -1
            For Each colName As String In removedColumns
                If _workingTable.Columns(i).Name = colName Then
                    _workingTable.Columns.RemoveAt(i)
                    Exit For
                End If
            Next
        Next

        ' Removed names are also taken out of index columns and of both column lists of each
        ' constraint. An index left empty is kept here, and ValidateBeforeSave then rejects it.
        For Each idx As DbIndex In _workingTable.Indexes

            For i As Integer = idx.Columns.Count - 1 To 0 Step -1
                For Each colName As String In removedColumns
                    If idx.Columns(i) = colName Then
                        idx.Columns.RemoveAt(i)
                        Exit For
                    End If
                Next
            Next

        Next

        For Each con As DbConstraint In _workingTable.Constraints

            For i As Integer = con.Columns.Count - 1 To 0 Step -1
                For Each colName As String In removedColumns
                    If con.Columns(i) = colName Then
                        con.Columns.RemoveAt(i)
                        Exit For
                    End If
                Next
            Next

            For i As Integer = con.ReferenceColumns.Count - 1 To 0 Step -1
                For Each colName As String In removedColumns
                    If con.ReferenceColumns(i) = colName Then
                        con.ReferenceColumns.RemoveAt(i)
                        Exit For
                    End If
                Next
            Next

        Next

        ' Standard Insert sample data
        For Each row As Dictionary(Of String, String) In _workingTable.StandardInsert

            For Each colName As String In removedColumns
                If row.ContainsKey(colName) Then
                    row.Remove(colName)
                End If
            Next

        Next

        LoadColumns()
        LoadIndexes()
        LoadStandardInsert()

    End Sub

    ''' <summary>
    ''' Moves the single selected column one place down by swapping it with the next one, but never
    ''' moves the primary-key column.
    ''' </summary>
    Private Sub TsbDown_Click(sender As Object, e As EventArgs) Handles TsbDown.Click

        LvColumns.EndEditing(False)

        If _workingTable Is Nothing Then Exit Sub
        If LvColumns.SelectedItems.Count <> 1 Then Exit Sub

        Dim item As ListViewItem = LvColumns.SelectedItems(0)
        Dim currentCol As DbColumn = DirectCast(item.Tag, DbColumn)

        Dim idx As Integer = -1
        For i As Integer = 0 To _workingTable.Columns.Count - 1
            If _workingTable.Columns(i) Is currentCol Then
                idx = i
                Exit For
            End If
        Next

        ' Returns when the column is not found or is already last.
        If idx < 0 OrElse idx >= _workingTable.Columns.Count - 1 Then Exit Sub

        If currentCol.IsPrimaryKey Then Exit Sub

        Dim nextCol As DbColumn = _workingTable.Columns(idx + 1)
        _workingTable.Columns(idx + 1) = currentCol
        _workingTable.Columns(idx) = nextCol

        LoadColumns()

        ' Reselecting by position relies on LoadColumns listing rows in the same order as Columns.
        LvColumns.Items(idx + 1).Selected = True
        LvColumns.Items(idx + 1).EnsureVisible()

    End Sub

    ''' <summary>
    ''' Sizes each column to the wider of its header and its content. The last column then fills the
    ''' rest of the client width.
    ''' </summary>
    Private Sub TsbResizeColumns_Click(sender As Object, e As EventArgs) Handles TsbResizeColumns.Click

        If LvColumns.Columns.Count = 0 Then Exit Sub

        LvColumns.BeginUpdate()

        Dim totalOtherWidth As Integer = 0

        For i As Integer = 0 To LvColumns.Columns.Count - 1

            LvColumns.AutoResizeColumn(i, ColumnHeaderAutoResizeStyle.HeaderSize)
            Dim headerWidth As Integer = LvColumns.Columns(i).Width

            LvColumns.AutoResizeColumn(i, ColumnHeaderAutoResizeStyle.ColumnContent)
            If LvColumns.Columns(i).Width < headerWidth Then
                LvColumns.Columns(i).Width = headerWidth
            End If

            If i <> LvColumns.Columns.Count - 1 Then
                totalOtherWidth += LvColumns.Columns(i).Width
            End If

        Next

        ' The 25 pixels are kept off the fill width. For example a client width of 600 with 400
        ' used by the other columns gives the last column 175.
        Dim totalWidth As Integer = LvColumns.ClientSize.Width - 25
        Dim lastColWidth As Integer = totalWidth - totalOtherWidth

        ' The last column never drops below 100 pixels, even if this causes horizontal scrolling.
        If lastColWidth < 100 Then lastColWidth = 100

        LvColumns.Columns(LvColumns.Columns.Count - 1).Width = lastColWidth

        LvColumns.EndUpdate()

    End Sub

    ''' <summary>
    ''' Moves the single selected column one place up. Neither the key column nor a column directly
    ''' below it can move, so the key stays first.
    ''' </summary>
    Private Sub TsbUp_Click(sender As Object, e As EventArgs) Handles TsbUp.Click

        LvColumns.EndEditing(False)

        If _workingTable Is Nothing Then Exit Sub
        If LvColumns.SelectedItems.Count <> 1 Then Exit Sub

        Dim item As ListViewItem = LvColumns.SelectedItems(0)
        Dim currentCol As DbColumn = DirectCast(item.Tag, DbColumn)

        Dim idx As Integer = -1
        For i As Integer = 0 To _workingTable.Columns.Count - 1
            If _workingTable.Columns(i) Is currentCol Then
                idx = i
                Exit For
            End If
        Next

        If idx <= 0 Then Exit Sub

        If currentCol.IsPrimaryKey Then Exit Sub

        If _workingTable.Columns(idx - 1).IsPrimaryKey Then Exit Sub

        Dim prevCol As DbColumn = _workingTable.Columns(idx - 1)
        _workingTable.Columns(idx - 1) = currentCol
        _workingTable.Columns(idx) = prevCol

        LoadColumns()

        LvColumns.Items(idx - 1).Selected = True
        LvColumns.Items(idx - 1).EnsureVisible()

    End Sub

    Private Sub LvColumns_KeyUp(sender As Object, e As KeyEventArgs) Handles LvColumns.KeyUp

        ' Editing ends on every key release, before the key is checked for Delete.
        LvColumns.EndEditing(False)

        If e.KeyCode <> Keys.Delete Then Exit Sub
        If _workingTable Is Nothing Then Exit Sub
        If LvColumns.SelectedItems.Count = 0 Then Exit Sub

        Dim removedColumns As List(Of String) = New List(Of String)

        For Each item As ListViewItem In LvColumns.SelectedItems
            ' TryCast skips rows whose Tag is not a DbColumn instead of throwing.
            Dim col As DbColumn = TryCast(item.Tag, DbColumn)
            If col IsNot Nothing Then removedColumns.Add(col.Name)
        Next

        For i As Integer = _workingTable.Columns.Count - 1 To 0 Step -1
            For Each removedName As String In removedColumns
                If _workingTable.Columns(i).Name = removedName Then
                    _workingTable.Columns.RemoveAt(i)
                    Exit For
                End If
            Next
        Next

        For Each name As String In removedColumns
            ' The helpers match names without regard to case and drop indexes left empty, unlike
            ' the toolbar remove path.
            RemoveColumnFromIndexes(name)
            RemoveColumnFromStandardInsert(name)
        Next

        LoadColumns()
        LoadIndexes()
        ' SyncStandardInsertColumns also refreshes the sample-data grid, so no separate
        ' LoadStandardInsert call is needed.
        SyncStandardInsertColumns()

    End Sub

    Private Sub RemoveColumnFromStandardInsert(columnName As String)

        If String.IsNullOrWhiteSpace(columnName) Then Exit Sub
        If _workingTable Is Nothing Then Exit Sub

        For Each rowDict As Dictionary(Of String, String) In _workingTable.StandardInsert

            If rowDict.ContainsKey(columnName) Then
                rowDict.Remove(columnName)
            End If

        Next

    End Sub

    ''' <summary>
    ''' Removes the column from every index without regard to case, and drops any index that ends up
    ''' with no columns.
    ''' </summary>
    Private Sub RemoveColumnFromIndexes(columnName As String)

        If String.IsNullOrWhiteSpace(columnName) Then Exit Sub
        If _workingTable Is Nothing Then Exit Sub

        ' Both loops run backwards so that RemoveAt at either level does not shift entries still
        ' to be visited.
        For i As Integer = _workingTable.Indexes.Count - 1 To 0 Step -1

            Dim idx As DbIndex = _workingTable.Indexes(i)

            For j As Integer = idx.Columns.Count - 1 To 0 Step -1
                If String.Compare(idx.Columns(j), columnName, True) = 0 Then
                    idx.Columns.RemoveAt(j)
                End If
            Next

            If idx.Columns.Count = 0 Then
                _workingTable.Indexes.RemoveAt(i)
            End If

        Next

    End Sub


End Class
