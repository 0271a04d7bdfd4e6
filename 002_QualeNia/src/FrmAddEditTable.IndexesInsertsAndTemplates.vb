' Edits the table model held in _workingTable and keeps the form's list views in step with it. The
' index and standard-insert handlers change the model first and then call LoadIndexes or
' LoadStandardInsert to redraw. They match list rows back to model objects by reference through
' each item's Tag, which holds a DbIndex or a row dictionary. Template menu items pass a small
' text definition through BuildTableFromDefinition and ApplyTemplate, which replace the whole
' working table. Column names dragged from LvColumns onto LstIndexColumns are added to the index
' selected in LvIndexes. Saving copies the settings controls into the model before closing with
' OK.
Imports System.IO
Imports ListViewEx
Imports QualeNia.Ixdato.DatabaseDesigner.Core

Partial Public Class FrmAddEditTable
    Inherits System.Windows.Forms.Form

#Region "Indexes"

    ''' <summary>
    ''' Finds the first free name in the series idx_1, idx_2 and so on, comparing without regard to
    ''' case. For example, with idx_1 and IDX_2 present, idx_1 and idx_2 are taken and idx_3 is
    ''' chosen. The counter still goes up after the winning try, which does no harm because the loop
    ''' ends on that pass.
    ''' </summary>
    Private Sub TsbIndexAdd_Click(sender As Object, e As EventArgs) Handles TsbIndexAdd.Click
        If _workingTable Is Nothing Then
            Return
        End If

        Dim baseName As String = "idx_"
        Dim counter As Integer = 1
        Dim newName As String = ""

        Dim found As Boolean = True
        While found
            newName = baseName & counter.ToString()
            found = False
            For Each existingIndex As DbIndex In _workingTable.Indexes
                If String.Compare(existingIndex.Name, newName, True) = 0 Then
                    found = True
                    Exit For
                End If
            Next
            counter += 1
        End While

        Dim newIndex As New DbIndex() With {
            .Name = newName,
            .IndexType = IndexType.Index
        }
        _workingTable.Indexes.Add(newIndex)

        ' The list is rebuilt from the model, so the new item is found again below by comparing
        ' each Tag with newIndex by reference.
        LoadIndexes()

        LvIndexes.SelectedItems.Clear()
        LvIndexes.Focus()

        For Each li As ListViewItem In LvIndexes.Items
            If li.Tag Is newIndex Then
                li.Selected = True
                li.Focused = True
                li.EnsureVisible()

                ' Opens the name cell (subitem 1) straight away so the user can rename the
                ' generated idx_n name.
                LvIndexes.StartEditing(TxtIndexesCellEditor, li, 1)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Removes every selected non-primary index from the model; selected primary indexes are
    ''' skipped silently.
    ''' </summary>
    Private Sub TsbIndexRemove_Click(sender As Object, e As EventArgs) Handles TsbIndexRemove.Click
        If _workingTable Is Nothing Then
            Return
        End If

        If LvIndexes.SelectedItems.Count = 0 Then
            Return
        End If

        Dim selCount As Integer = LvIndexes.SelectedItems.Count - 1

        For i As Integer = selCount To 0 Step -1
            Dim li As ListViewItem = LvIndexes.SelectedItems(i)
            Dim idx As DbIndex = TryCast(li.Tag, DbIndex)
            If idx Is Nothing OrElse idx.IndexType = IndexType.Primary Then
                Continue For
            End If

            ' Matches by reference rather than by name, so only the exact DbIndex behind the row
            ' is removed.
            For k As Integer = _workingTable.Indexes.Count - 1 To 0 Step -1
                If _workingTable.Indexes(k) Is idx Then
                    _workingTable.Indexes.RemoveAt(k)
                    Exit For
                End If
            Next
        Next

        LoadIndexes()

        ' The column list showed the columns of the index that was selected, so it is emptied once
        ' that selection is gone.
        LstIndexColumns.Items.Clear()
    End Sub

    ''' <summary>
    ''' Drops all indexes. It rebuilds a primary index only from the first column flagged
    ''' IsPrimaryKey, named PK_ plus the table name as typed, such as PK_users. A table with no key
    ''' column ends up with no indexes.
    ''' </summary>
    Private Sub TsbIndexClearAll_Click(sender As Object, e As EventArgs) Handles TsbIndexClearAll.Click
        If _workingTable Is Nothing Then
            Return
        End If

        Dim pkColumn As String = Nothing
        For Each column As DbColumn In _workingTable.Columns
            If column.IsPrimaryKey Then
                pkColumn = column.Name
                Exit For
            End If
        Next

        _workingTable.Indexes.Clear()

        If Not String.IsNullOrWhiteSpace(pkColumn) Then
            Dim pk As New DbIndex() With {
                .Name = "PK_" & _workingTable.Name,
                .IndexType = IndexType.Primary
            }
            pk.Columns.Add(pkColumn)
            _workingTable.Indexes.Add(pk)
        End If

        LoadIndexes()

        LstIndexColumns.Items.Clear()
    End Sub

    ''' <summary>
    ''' Sizes each column to the wider of its header and its content, then gives column 1 whatever
    ''' width is left. For example, with a client width of 600 and the other columns summing to 300,
    ''' column 1 gets 600 - 25 - 300 = 275. If the others summed to 520, the result of 55 is raised
    ''' to the floor of 100.
    ''' </summary>
    Private Sub TsbResizeColumnsIndex_Click(sender As Object, e As EventArgs) Handles TsbResizeColumnsIndex.Click
        If (LvIndexes.Columns.Count = 0) Then
            Return
        End If

        ' BeginUpdate and EndUpdate keep the list from repainting on each of the repeated
        ' auto-resizes.
        LvIndexes.BeginUpdate()

        Dim totalWidth As Integer = 0

        Dim nameColIndex As Integer = 1

        Dim listWidth As Integer
        Dim targetWidth As Integer

        For i As Integer = 0 To LvIndexes.Columns.Count - 1
            ' The header width is measured first because a ColumnContent resize can make a column
            ' narrower than its caption.
            LvIndexes.AutoResizeColumn(i, ColumnHeaderAutoResizeStyle.HeaderSize)
            Dim hdrWidth As Integer = LvIndexes.Columns(i).Width

            LvIndexes.AutoResizeColumn(i, ColumnHeaderAutoResizeStyle.ColumnContent)
            If LvIndexes.Columns(i).Width < hdrWidth Then
                LvIndexes.Columns(i).Width = hdrWidth
            End If

            If i <> nameColIndex Then
                totalWidth += LvIndexes.Columns(i).Width
            End If
        Next

        listWidth = LvIndexes.ClientSize.Width - 25

        targetWidth = listWidth - totalWidth
        If targetWidth < 100 Then
            targetWidth = 100
        End If

        LvIndexes.Columns(nameColIndex).Width = targetWidth

        LvIndexes.EndUpdate()
    End Sub

    ''' <summary>
    ''' Column 1 holds the name and column 2 the type; the primary index can be edited in neither,
    ''' and clicks on other columns open no editor.
    ''' </summary>
    Private Sub LvIndexes_SubItemClicked(sender As Object, e As SubItemEventArgs) Handles LvIndexes.SubItemClicked

        Dim lvItem As ListViewItem = e.Item
        Dim idx As DbIndex = DirectCast(lvItem.Tag, DbIndex)

        Select Case e.SubItem
            Case 1
                If idx.IndexType = IndexType.Primary Then Return
                LvIndexes.StartEditing(TxtIndexesCellEditor, lvItem, 1)

            Case 2
                If idx.IndexType = IndexType.Primary Then Return
                LvIndexes.StartEditing(CbIndexTypeCellEditor, lvItem, 2)
        End Select
    End Sub

    ''' <summary>
    ''' A blank name, or one already used by another index (compared without regard to case), is
    ''' dropped by returning early, so the model keeps its old name and LoadIndexes is not called.
    ''' </summary>
    Private Sub LvIndexes_SubItemEndEditing(sender As Object, e As SubItemEndEditingEventArgs) Handles LvIndexes.SubItemEndEditing
        Dim lvItem As ListViewItem = e.Item
        Dim idx As DbIndex = DirectCast(lvItem.Tag, DbIndex)

        If e.SubItem = 1 Then
            If String.IsNullOrWhiteSpace(e.DisplayText) Then
                Return
            End If

            For Each other As DbIndex In _workingTable.Indexes
                If other IsNot idx AndAlso String.Compare(other.Name, e.DisplayText, True) = 0 Then
                    Return
                End If
            Next

            idx.Name = e.DisplayText

        ElseIf e.SubItem = 2 Then

            Dim text As String = e.DisplayText.Trim()

            Dim parsedType As IndexType
            ' Parsing ignores case. Text that names no IndexType value leaves the type unchanged.
            ' Primary is refused, so the editor cannot turn an index into a second primary key.
            If [Enum].TryParse(text, True, parsedType) Then
                If parsedType = IndexType.Primary Then
                    Return
                End If
                idx.IndexType = parsedType
            End If

        End If

        ' Redraws the list from the model so the displayed name and type match what was actually
        ' stored.
        LoadIndexes()

    End Sub

#End Region

#Region "Standard Insert"

    ''' <summary>
    ''' Adds one row with a key for every table column. A primary-key column is prefilled with the
    ''' row's 1-based position, so with three rows already listed the new row's key is "4"; all
    ''' other columns start empty.
    ''' </summary>
    Private Sub TsbStandardInsertAdd_Click(sender As Object, e As EventArgs) Handles TsbStandardInsertAdd.Click
        If _workingTable Is Nothing Then
            Return
        End If

        If _workingTable.Columns.Count = 0 Then
            Return
        End If

        ' Keys ignore case, so later lookups by column name still match if the name's casing
        ' differs.
        Dim row As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)

        For Each col As DbColumn In _workingTable.Columns
            If col.IsPrimaryKey Then
                row.Add(col.Name, CStr(LvStandardInsert.Items.Count + 1))
            Else
                row.Add(col.Name, "")
            End If
        Next

        _workingTable.StandardInsert.Add(row)

        LoadStandardInsert()

        If LvStandardInsert.Items.Count > 0 Then
            Dim lastIndex As Integer = LvStandardInsert.Items.Count - 1
            Dim lastItem As ListViewItem = LvStandardInsert.Items(lastIndex)

            LvStandardInsert.SelectedItems.Clear()
            LvStandardInsert.Focus()

            lastItem.Selected = True
            lastItem.Focused = True
            lastItem.EnsureVisible()

            ' Relies on LoadStandardInsert listing rows in model order, so the last item is the
            ' row just added; editing starts in its first cell.
            LvStandardInsert.StartEditing(TxtStandardInsertCellEditor, lastItem, 0)
        End If
    End Sub

    Private Sub TsbStandardInsertRemove_Click(sender As Object, e As EventArgs) Handles TsbStandardInsertRemove.Click
        If _workingTable Is Nothing Then
            Return
        End If

        If LvStandardInsert.SelectedItems.Count = 0 Then
            Return
        End If

        Dim selCount As Integer = LvStandardInsert.SelectedItems.Count - 1

        For i As Integer = selCount To 0 Step -1
            Dim li As ListViewItem = LvStandardInsert.SelectedItems(i)

            If li.Tag IsNot Nothing Then
                Dim row As Dictionary(Of String, String) = TryCast(li.Tag, Dictionary(Of String, String))
                If row IsNot Nothing Then
                    ' Rows are found through the dictionary stored in the item's Tag, so removal
                    ' works on the row object itself rather than on the cell values.
                    _workingTable.StandardInsert.Remove(row)
                End If
            End If
        Next

        LoadStandardInsert()
    End Sub

    Private Sub TsbStandardInsertClear_Click(sender As Object, e As EventArgs) Handles TsbStandardInsertClear.Click
        If _workingTable Is Nothing Then
            Return
        End If

        If _workingTable.StandardInsert.Count = 0 Then
            Return
        End If

        _workingTable.StandardInsert.Clear()
        LoadStandardInsert()
    End Sub

    Private Sub LvStandardInsert_SubItemClicked(sender As Object, e As SubItemEventArgs) Handles LvStandardInsert.SubItemClicked
        If _workingTable Is Nothing Then
            Return
        End If

        If e.Item Is Nothing Then
            Return
        End If

        ' Any cell of a standard-insert row opens the same text editor; there is no per-type
        ' editor here.
        LvStandardInsert.StartEditing(TxtStandardInsertCellEditor, e.Item, e.SubItem)
    End Sub

    Private Sub LvStandardInsert_SubItemEndEditing(sender As Object, e As SubItemEndEditingEventArgs) Handles LvStandardInsert.SubItemEndEditing
        If _workingTable Is Nothing Then
            Return
        End If

        If e.Item Is Nothing Then
            Return
        End If

        Dim row As Dictionary(Of String, String) = TryCast(e.Item.Tag, Dictionary(Of String, String))
        If row Is Nothing Then
            Return
        End If

        ' The subitem position is used directly as an index into _workingTable.Columns. This only
        ' works while the list's columns stay in the table's column order; positions outside that
        ' range are ignored.
        If e.SubItem < 0 OrElse e.SubItem >= _workingTable.Columns.Count Then
            Return
        End If

        Dim colName As String = _workingTable.Columns(e.SubItem).Name

        ' The row may lack a key for a column that was added after the row was created, so a
        ' missing key is added rather than set. The list is not redrawn, since the edited cell
        ' already shows the text.
        If row.ContainsKey(colName) Then
            row(colName) = e.DisplayText
        Else
            row.Add(colName, e.DisplayText)
        End If
    End Sub

#End Region

#Region "Templates"

    ''' <summary>
    ''' Parses a line-based definition: a "table:" line gives the name, a "columns:" line opens the
    ''' column list, and every later line reads "name &gt; type" or "name &gt; type(n)". Lines
    ''' before "columns:" other than "table:" are ignored. Returns Nothing only for blank input;
    ''' otherwise the result may have no columns.
    ''' </summary>
    Private Function BuildTableFromDefinition(definition As String) As DbTable
        If String.IsNullOrWhiteSpace(definition) Then
            Return Nothing
        End If

        Dim table As New DbTable()
        ' Splitting on both CRLF and LF accepts either line ending; blank lines are dropped here,
        ' and lines made only of spaces are skipped after trimming.
        Dim lines As String() = definition.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)

        Dim inColumnsSection As Boolean = False
        Dim isFirstColumn As Boolean = True

        For Each rawLine As String In lines
            Dim line As String = rawLine.Trim()

            If line.Length = 0 Then
                Continue For
            End If

            If line.StartsWith("table:", StringComparison.OrdinalIgnoreCase) Then
                ' Six characters is the length of "table:", so only the text after the colon
                ' becomes the name. This check runs before the column test, so a "table:" line
                ' inside the column list still renames the table.
                table.Name = line.Substring(6).Trim()

            ElseIf line.Equals("columns:", StringComparison.OrdinalIgnoreCase) Then
                inColumnsSection = True

            ElseIf inColumnsSection Then

                Dim parts As String() = line.Split(">"c)
                ' A line with no ">" or with more than one is not treated as a column and is
                ' skipped.
                If parts.Length <> 2 Then
                    Continue For
                End If

                Dim colName As String = parts(0).Trim()
                Dim typeDef As String = parts(1).Trim().ToLower()

                Dim dataType As String = typeDef
                Dim length As Integer = 0

                ' For "varchar(100)" this gives DataType VARCHAR and Length 100. For "integer" the
                ' length stays 0. For "decimal(10,2)" the inner text fails to parse, so the type
                ' is DECIMAL with Length 0.
                If typeDef.Contains("(") AndAlso typeDef.Contains(")") Then
                    Dim iOpen As Integer = typeDef.IndexOf("("c)
                    Dim iClose As Integer = typeDef.IndexOf(")"c)

                    dataType = typeDef.Substring(0, iOpen)

                    Dim inner As String = typeDef.Substring(iOpen + 1, iClose - iOpen - 1)
                    Integer.TryParse(inner, length)
                End If

                ' Only the first column read becomes the not-null, auto-increment primary key;
                ' isFirstColumn is cleared after it is added.
                Dim col As New DbColumn() With {
                    .Name = colName,
                    .DataType = dataType.ToUpper(),
                    .Length = length,
                    .NotNull = isFirstColumn,
                    .AutoIncrement = isFirstColumn,
                    .IsPrimaryKey = isFirstColumn
                }

                ' Columns named with an is_ prefix, such as is_active, default to "1";
                ' date_created and date_modified default to current_timestamp().
                If colName.StartsWith("is_", StringComparison.OrdinalIgnoreCase) Then
                    col.DefaultValue = "1"
                End If

                If colName.Equals("date_created", StringComparison.OrdinalIgnoreCase) OrElse
                   colName.Equals("date_modified", StringComparison.OrdinalIgnoreCase) Then
                    col.DefaultValue = "current_timestamp()"
                End If

                table.Columns.Add(col)

                isFirstColumn = False
            End If
        Next

        ' The primary index takes the uppercased table name, so general_log yields PK_GENERAL_LOG.
        For Each column As DbColumn In table.Columns
            If column.IsPrimaryKey Then
                Dim pk As New DbIndex() With {
                    .Name = "PK_" & table.Name.ToUpper(),
                    .IndexType = IndexType.Primary
                }
                pk.Columns.Add(column.Name)
                table.Indexes.Add(pk)
                Exit For
            End If
        Next

        Return table
    End Function

    ''' <summary>
    ''' Replaces the working table outright, so columns, indexes, standard inserts and settings held
    ''' before are discarded. _workingTable is set before the Load calls because they read from it.
    ''' </summary>
    Private Sub ApplyTemplate(definition As String)
        If String.IsNullOrWhiteSpace(definition) Then
            Return
        End If

        Dim newTable As DbTable = BuildTableFromDefinition(definition)
        If newTable Is Nothing Then
            Return
        End If

        _workingTable = newTable
        TxtTableName.Text = _workingTable.Name

        LoadColumns()

        LoadIndexes()

        SyncStandardInsertColumns()

        TsbResizeColumns_Click(Nothing, Nothing)
    End Sub

#End Region

#Region "Form"

    ''' <summary>
    ''' Applies the custom renderer to all five tool strips and a dark background to two of them,
    ''' then opens the form on KryptonPage2.
    ''' </summary>
    Private Sub FrmAddEditTable_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ToolStrip1.Renderer = New MySR
        ToolStrip2.Renderer = New MySR
        ToolStrip3.Renderer = New MySR
        ToolStrip4.Renderer = New MySR
        ToolStrip5.Renderer = New MySR

        ToolStrip1.BackColor = System.Drawing.Color.FromArgb(30, 30, 30)
        ToolStrip5.BackColor = System.Drawing.Color.FromArgb(30, 30, 30)

        ' Mono sizes a ToolStripTextBox to its text, so the empty name box of a new table would be
        ' zero wide and could not be clicked; it keeps its designer width (200) instead.
        TxtTableName.TextBox.MinimumSize = New Size(200, 0)

        ' The side panel starts hidden. TsbToggleIndexes toggles it.
        SplitContainer1.Panel2Collapsed = True

        WindowHeaderDarkMode1.Apply()

        KryptonNavigator1.SelectedPage = KryptonPage2

    End Sub

    ''' <summary>
    ''' Each template's first column is an id, so after parsing it becomes the auto-increment
    ''' primary key with its PK_ index. Here date_created also gets the current_timestamp() default.
    ''' </summary>
    Private Sub GenericLogToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles GenericLogToolStripMenuItem.Click
        ApplyTemplate(
"table:general_log
      columns:
      id_log > integer
      date_created > datetime
      info > text")
    End Sub

    ''' <summary>
    ''' Neither allowed nor readonly starts with is_, so both boolean columns get no default value.
    ''' </summary>
    Private Sub SecurityRulesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SecurityRulesToolStripMenuItem.Click
        ApplyTemplate(
"table:entity_security_permissions
      columns:
      id_entity_security_permission > integer
      id_entity_security > integer
      parent_name > varchar(100)
      child_html_id > varchar(100)
      allowed > boolean
      readonly > boolean")
    End Sub

    Private Sub SecurityProfileToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SecurityProfileToolStripMenuItem.Click
        ApplyTemplate(
"table:entity_security
      columns:
      id_entity_security > integer
      group_name > varchar(45)")
    End Sub

    Private Sub ChildMenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ChildMenuToolStripMenuItem.Click
        ApplyTemplate(
"table:portal_menu_childs
      columns:
      id_menu > integer
      parent_name > varchar(100)
      page_name > varchar(100)
      html_id > varchar(100)
      htaccess > varchar(200)
      active > bool
      icon > varchar(100)")
    End Sub

    Private Sub ParentMenuToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ParentMenuToolStripMenuItem.Click
        ' is_active gets the default "1"; item_order is a plain integer because only the first
        ' column is made the key.
        ApplyTemplate(
"table:portal_menu_parents
      columns:
      id_menu_parent > integer
      title > varchar(200)
      parent_name > varchar(200)
      icon > varchar(200)
      item_order > integer
      is_active > bool
      section > varchar(100)
      html_id > varchar(100)
      icon_section > varchar(200)")
    End Sub

    Private Sub EntityUsedPagesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EntityUsedPagesToolStripMenuItem.Click
        ApplyTemplate(
"table:entity_used_pages
      columns:
      id_entity_used_page > integer
      date_created > datetime
      id_entity > integer
      html_id > varchar(200)")
    End Sub

    Private Sub EntitiesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles EntitiesToolStripMenuItem.Click
        ' Both date_created and date_modified get the current_timestamp() default, and is_active
        ' gets "1".
        ApplyTemplate(
"table:entities
      columns:
      id_entity > integer
      id_entity_security > integer
      date_created > datetime
      date_modified > datetime
      name > varchar(150)
      username > varchar(50)
      email > varchar(250)
      password > varchar(100)
      is_active > bool
      login_token > varchar(64)")
    End Sub


    ''' <summary>
    ''' Stops with a message when the name is blank and stays open when ValidateBeforeSave returns
    ''' False. Otherwise it writes the trimmed name and the settings into the model and closes with
    ''' OK.
    ''' </summary>
    Private Sub TsbSaveAndClose_Click(sender As Object, e As EventArgs) Handles TsbSaveAndClose.Click
        If String.IsNullOrWhiteSpace(TxtTableName.Text) Then
            FrmMsgBox.ShowMessage(Me, "Table name is required.", FrmMsgBox.msgButtonMode.msgOkOnly, FrmMsgBox.msgAlertMode.msgInfo)
            Return
        End If

        If Not ValidateBeforeSave() Then
            Return
        End If

        _workingTable.Name = TxtTableName.Text.Trim()

        ' The model may arrive without a settings object, so one is created before its fields are
        ' set.
        If _workingTable.Settings Is Nothing Then
            _workingTable.Settings = New DbTableSettings()
        End If

        _workingTable.Settings.Engine = CbTableType.Text
        _workingTable.Settings.Charset = CbCharSet.Text
        _workingTable.Settings.Collation = CbCollation.Text
        _workingTable.Settings.Comment = TxtComments.Text

        ' A non-numeric increment leaves the stored AutoIncrement unchanged. A value such as 1.5
        ' passes IsNumeric and is rounded by CInt to 2.
        If IsNumeric(TxtIncrement.Text) Then
            _workingTable.Settings.AutoIncrement = CInt(TxtIncrement.Text)
        End If

        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub TsbCloseWithoutSaving_Click(sender As Object, e As EventArgs) Handles TsbCloseWithoutSaving.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' Fills the collation list from charsets\&lt;name&gt;.chr in the startup folder, one collation
    ''' per non-blank line. If no file exists for the typed charset, the list stays empty.
    ''' </summary>
    Private Sub CbCharSet_TextChanged(sender As Object, e As EventArgs) Handles CbCharSet.TextChanged
        CbCollation.Items.Clear()

        Dim idx As Integer = 0
        If Not File.Exists(String.Format("{0}\charsets\{1}.chr", Application.StartupPath, CbCharSet.Text)) Then
            Return
        End If

        Using stream As New StreamReader(String.Format("{0}\charsets\{1}.chr", Application.StartupPath, CbCharSet.Text))
            ' i counts only the lines actually added, so idx matches the combo position. With the
            ' lines utf8_bin, utf8_general_ci and utf8_unicode_ci, idx becomes 1. The last line
            ' containing "general" wins, and the first entry is used if none does.
            Dim i As Integer = -1
            While Not stream.EndOfStream
                Dim s As String = stream.ReadLine()
                If s.Trim().Length <> 0 Then
                    CbCollation.Items.Add(s)
                    i += 1
                    If s.ToLower().Contains("general") Then
                        idx = i
                    End If
                End If
            End While

            CbCollation.SelectedIndex = idx
        End Using
    End Sub

    Private Sub TsbToggleIndexes_Click(sender As Object, e As EventArgs) Handles TsbToggleIndexes.Click
        SplitContainer1.Panel2Collapsed = Not SplitContainer1.Panel2Collapsed
    End Sub


    ''' <summary>
    ''' Only a drag carrying a ListView selection, as started in LvColumns_ItemDrag, is accepted,
    ''' and only as a copy.
    ''' </summary>
    Private Sub LstIndexColumns_DragEnter(sender As Object, e As DragEventArgs) Handles LstIndexColumns.DragEnter
        If e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            e.Effect = DragDropEffects.Copy
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Adds the dragged column names to the first index selected in LvIndexes and to
    ''' LstIndexColumns. Nothing happens if no index is selected.
    ''' </summary>
    Private Sub LstIndexColumns_DragDrop(sender As Object, e As DragEventArgs) Handles LstIndexColumns.DragDrop
        If Not e.Data.GetDataPresent(GetType(ListView.SelectedListViewItemCollection)) Then
            Exit Sub
        End If

        If LvIndexes.SelectedItems.Count = 0 Then
            Exit Sub
        End If

        Dim selectedIndex As DbIndex = DirectCast(LvIndexes.SelectedItems(0).Tag, DbIndex)

        Dim draggedItems As ListView.SelectedListViewItemCollection =
            DirectCast(e.Data.GetData(GetType(ListView.SelectedListViewItemCollection)), ListView.SelectedListViewItemCollection)

        For Each lvi As ListViewItem In draggedItems
            If lvi.SubItems.Count < 2 Then
                Continue For
            End If

            ' The column name is read from the second column of the dragged row; rows with fewer
            ' than two cells or an empty name are skipped.
            Dim colName As String = lvi.SubItems(1).Text.Trim()

            If colName = "" Then
                Continue For
            End If

            ' Names already in the index, compared without regard to case, are not added again, so
            ' dropping a column twice has no effect.
            Dim alreadyHas As Boolean = False
            For Each c As String In selectedIndex.Columns
                If String.Equals(c, colName, StringComparison.OrdinalIgnoreCase) Then
                    alreadyHas = True
                    Exit For
                End If
            Next

            If alreadyHas Then
                Continue For
            End If

            selectedIndex.Columns.Add(colName)

            LstIndexColumns.Items.Add(colName)

            For Each li As ListViewItem In LvColumns.Items
                li.Selected = False
            Next
        Next
    End Sub

    ''' <summary>
    ''' Any open cell edit is cancelled before the drag so that the editor does not stay over the
    ''' list; the selected items collection itself is the dragged data.
    ''' </summary>
    Private Sub LvColumns_ItemDrag(sender As Object, e As ItemDragEventArgs) Handles LvColumns.ItemDrag
        LvColumns.EndEditing(False)
        LvColumns.DoDragDrop(LvColumns.SelectedItems,
            DragDropEffects.Copy)
    End Sub

    ''' <summary>
    ''' Enter commits the cell edit and Escape cancels it; CbColumnCellEditor_KeyUp below does the
    ''' same for the combo editor.
    ''' </summary>
    Private Sub TxtColumnsCellEditor_KeyUp(sender As Object, e As KeyEventArgs) Handles TxtColumnsCellEditor.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                LvColumns.EndEditing(True)
            Case Keys.Escape
                LvColumns.EndEditing(False)
        End Select
    End Sub

    Private Sub CbColumnCellEditor_KeyUp(sender As Object, e As KeyEventArgs) Handles CbColumnCellEditor.KeyUp
        Select Case e.KeyCode
            Case Keys.Enter
                LvColumns.EndEditing(True)
            Case Keys.Escape
                LvColumns.EndEditing(False)
        End Select
    End Sub

    ''' <summary>
    ''' Uses the same sizing rule as the index list: each column is at least as wide as its header,
    ''' and column 1 takes the width left after a 25-pixel margin, never less than 100.
    ''' </summary>
    Private Sub TsbResizeColumnsStandardInsert_Click(sender As Object, e As EventArgs) Handles TsbResizeColumnsStandardInsert.Click

        If LvStandardInsert.Columns.Count = 0 Then
            Return
        End If

        LvStandardInsert.BeginUpdate()

        Dim totalWidth As Integer = 0

        Dim nameColIndex As Integer = 1

        Dim listWidth As Integer
        Dim targetWidth As Integer

        For i As Integer = 0 To LvStandardInsert.Columns.Count - 1
            LvStandardInsert.AutoResizeColumn(i, ColumnHeaderAutoResizeStyle.HeaderSize)
            Dim hdrWidth As Integer = LvStandardInsert.Columns(i).Width

            LvStandardInsert.AutoResizeColumn(i, ColumnHeaderAutoResizeStyle.ColumnContent)
            If LvStandardInsert.Columns(i).Width < hdrWidth Then
                LvStandardInsert.Columns(i).Width = hdrWidth
            End If

            If i <> nameColIndex Then
                totalWidth += LvStandardInsert.Columns(i).Width
            End If
        Next

        listWidth = LvStandardInsert.ClientSize.Width - 25

        targetWidth = listWidth - totalWidth
        If targetWidth < 100 Then
            targetWidth = 100
        End If

        LvStandardInsert.Columns(nameColIndex).Width = targetWidth

        LvStandardInsert.EndUpdate()
    End Sub


#End Region

End Class
