Imports System.Configuration
Imports System.Reflection
Imports System.Windows.Forms
Imports ListViewEx
Imports MySql.Data.MySqlClient
Imports QualeNia
Imports QualeNia.Ixdato.DatabaseDesigner.Core

''' <summary>The table editor (FrmAddEditTable), create table from SQL (FrmAddFrmSQL) and the DDL view
''' (FrmDDLTableShow). No dialog is run modally: a form already shown makes ShowDialog throw at once.</summary>
Public Class TableEditorTests

    ''' <summary>The editor as ShowForm prepares it, without showing it.</summary>
    Private Shared Function Editor(table As DbTable, name As String) As FrmAddEditTable
        ' The private _workingTable is set before InitializeForm runs, so the grids are filled
        ' from the given table. The name box is set last, so it overrides whatever name the table
        ' carried.
        Dim frm As New FrmAddEditTable()
        GetType(FrmAddEditTable).GetField("_workingTable", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, table)
        ViewerTests.Invoke(frm, "InitializeForm")
        frm.TxtTableName.Text = name
        Return frm
    End Function

    ''' <summary>Types text into a cell through the grid's own editor and accepts it (an edit still open,
    ''' as Add leaves one, is dropped first).</summary>
    Private Shared Sub EditCell(lv As ListViewEx.ListViewEx, editor As Control, row As Integer, cell As Integer, text As String)
        ' Passing False cancels any edit still open, so its text is not written into a cell before
        ' the new edit starts.
        lv.EndEditing(False)
        lv.StartEditing(editor, lv.Items(row), cell)
        editor.Text = text
        ' Passing True commits the editor's text, and the form's end-edit handling then runs as it
        ' would after a user's edit.
        lv.EndEditing(True)
    End Sub

    ''' <summary>Runs Save And Close and gives the message a failed rule shows, or Nothing. The message box
    ''' is shown beforehand, so its ShowDialog throws after the message is set instead of blocking.</summary>
    Private Shared Function SaveMessage(frm As FrmAddEditTable) As String
        ' This is the project's shared default FrmMsgBox instance. Showing it non-modally first
        ' makes its later ShowDialog throw InvalidOperationException, but only after Label1
        ' already holds the message.
        Dim box = QualeNia.My.MyProject.Forms.FrmMsgBox
        box.Show()
        Try
            ViewerTests.Invoke(frm, "TsbSaveAndClose_Click", Nothing, EventArgs.Empty)
            Return Nothing
        Catch ex As TargetInvocationException When TypeOf ex.InnerException Is InvalidOperationException
            Return box.Label1.Text
        Finally
            box.Close()
        End Try
    End Function

    ''' <summary>
    ''' The form is disposed after the save attempt. The result is the rule's message, or Nothing
    ''' when the save went through.
    ''' </summary>
    Private Shared Function RuleOf(table As DbTable, name As String) As String
        Using frm = Editor(table, name)
            Return SaveMessage(frm)
        End Using
    End Function

    ''' <summary>
    ''' A key column is also made NOT NULL, so a key built here produces "INT NOT NULL" in the
    ''' generated DDL.
    ''' </summary>
    Private Shared Function Col(name As String, Optional pk As Boolean = False) As DbColumn
        Return New DbColumn With {.Name = name, .DataType = "INT", .IsPrimaryKey = pk, .NotNull = pk}
    End Function

    <Fact>
    Public Sub AddTable_ColumnsIndexesAndSettingsAreSaved()
        ' Row 0 is never typed into. The expected name id_customer and its AUTO_INCREMENT come
        ' from the editor itself.
        Using frm = Editor(New DbTable(), "customers")
            Dim t = ViewerTests.Field(Of DbTable)(frm, "_workingTable")
            ' Five rows are added. Rows 3 and 4 are removed further down, which leaves three
            ' columns.
            For i = 1 To 5
                ViewerTests.Invoke(frm, "TsbColumnsAdd_Click", Nothing, EventArgs.Empty)
            Next
            Dim lv = frm.LvColumns
            EditCell(lv, frm.TxtColumnsCellEditor, 1, 1, "email")
            ' Auto-increment ticked, then a type that forbids it: the cell shows the cleared flag.
            ViewerTests.Invoke(frm, "LvColumns_SubItemClicked", lv, New SubItemEventArgs(lv.Items(1), 5))
            EditCell(lv, frm.CbColumnCellEditor, 1, 2, "DECIMAL")
            Assert.Equal("❌", lv.Items(1).SubItems(5).Text)
            ' Switching back to INT does not bring the flag back: the final DDL shows email
            ' without AUTO_INCREMENT.
            EditCell(lv, frm.CbColumnCellEditor, 1, 2, "INT")
            EditCell(lv, frm.CbColumnCellEditor, 2, 2, "varchar")
            ' Choosing varchar fills in a length of 150. The length cell (sub-item 3) is then
            ' overwritten with 200.
            Assert.Equal(150, t.Columns(2).Length)
            EditCell(lv, frm.TxtColumnsCellEditor, 2, 3, "200")
            EditCell(lv, frm.TxtColumnsCellEditor, 2, 8, "nobody")
            ' Sub-items 8 and 9 are the default and the comment. The comment's apostrophe comes
            ' out doubled in the DDL ('it''s the name').
            EditCell(lv, frm.TxtColumnsCellEditor, 2, 9, "it's the name")
            EditCell(lv, frm.TxtColumnsCellEditor, 2, 1, "full_name")
            ' Clicking sub-item 4 of full_name gives that column NOT NULL in the final DDL.
            ViewerTests.Invoke(frm, "LvColumns_SubItemClicked", lv, New SubItemEventArgs(lv.Items(2), 4))
            lv.Items(4).Selected = True
            ' Row 4 is removed through the toolbar, and then row 3 through the Delete key. This
            ' leaves id_customer, email, full_name.
            ViewerTests.Invoke(frm, "TsbColumsRemove_Click", Nothing, EventArgs.Empty)
            lv.Items(3).Selected = True
            ViewerTests.Invoke(frm, "LvColumns_KeyUp", lv, New KeyEventArgs(Keys.Delete))
            lv.Items(2).Selected = True
            ' Moving full_name (row 2) up swaps it with email.
            ViewerTests.Invoke(frm, "TsbUp_Click", Nothing, EventArgs.Empty)
            Assert.Equal({"id_customer", "full_name", "email"}, t.Columns.Select(Function(c) c.Name))
            ' Moving full_name back down restores id_customer, email, full_name. Email's sub-item
            ' 6 is then clicked twice: the first click moves email to position 0, and the second
            ' undoes this, as the final DDL order shows.
            ViewerTests.Invoke(frm, "TsbDown_Click", Nothing, EventArgs.Empty)
            ViewerTests.Invoke(frm, "LvColumns_SubItemClicked", lv, New SubItemEventArgs(lv.Items(1), 6))
            Assert.Equal("email", t.Columns(0).Name)
            ViewerTests.Invoke(frm, "LvColumns_SubItemClicked", lv, New SubItemEventArgs(lv.Items(1), 6))

            ' The new index lands on row 1 of the index grid. Its type is set to UNIQUE and then
            ' back to INDEX, and the DDL shows a plain KEY.
            ViewerTests.Invoke(frm, "TsbIndexAdd_Click", Nothing, EventArgs.Empty)
            EditCell(frm.LvIndexes, frm.TxtIndexesCellEditor, 1, 1, "ix_email")
            EditCell(frm.LvIndexes, frm.CbIndexTypeCellEditor, 1, 2, "UNIQUE")
            EditCell(frm.LvIndexes, frm.CbIndexTypeCellEditor, 1, 2, "INDEX")
            frm.LvIndexes.Items(1).Selected = True
            ' The column selection is cleared first, so the dropped data carries email alone.
            ' Dropping it on the column list of the selected index adds email to ix_email.
            lv.SelectedItems.Clear()
            lv.Items(1).Selected = True
            ViewerTests.Invoke(frm, "LstIndexColumns_DragDrop", frm.LstIndexColumns,
                   New DragEventArgs(New DataObject(lv.SelectedItems), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
            ViewerTests.Invoke(frm, "TsbStandardInsertAdd_Click", Nothing, EventArgs.Empty)
            ' Sub-item 2 of the first standard-insert row is the full_name value. StandardInsert
            ' then holds it keyed by that column name.
            EditCell(frm.LvStandardInsert, frm.TxtStandardInsertCellEditor, 0, 2, "Ann")

            ' These settings form the closing line of the DDL. The increment box becomes
            ' AUTO_INCREMENT=100, and the comment's apostrophe is doubled.
            frm.CbTableType.Text = "MYISAM"
            frm.CbCharSet.Text = "latin1"
            frm.CbCollation.Text = "latin1_swedish_ci"
            frm.TxtIncrement.Text = "100"
            frm.TxtComments.Text = "Customer's data"
            ' Nothing means no save rule stopped the save, and the form then closes with
            ' DialogResult OK.
            Assert.Null(SaveMessage(frm))
            Assert.Equal(DialogResult.OK, frm.DialogResult)
            Assert.Equal("Ann", t.StandardInsert.Single()("full_name"))
            Assert.Equal(String.Join(Environment.NewLine,
                "CREATE TABLE `customers` (",
                "  `id_customer` INT NOT NULL AUTO_INCREMENT,",
                "  `email` INT NULL,",
                "  `full_name` varchar(200) NOT NULL DEFAULT 'nobody' COMMENT 'it''s the name',",
                "  PRIMARY KEY (`id_customer`),",
                "  KEY `ix_email` (`email`)",
                ") ENGINE=MYISAM DEFAULT CHARSET=latin1 COLLATE=latin1_swedish_ci AUTO_INCREMENT=100 COMMENT='Customer''s data';",
                ""), t.GenerateDDL())
        End Using
    End Sub

    <Fact>
    Public Sub SaveRules_StopTheSaveWithTheirMessage()
        Dim noKey As New DbTable()
        noKey.Columns.Add(Col("id"))
        Assert.Equal("Table must contain a primary key.", RuleOf(noKey, "t"))
        Dim twoNames As New DbTable()
        twoNames.Columns.AddRange({Col("id", True), Col("ID")})
        ' The duplicate check ignores case, since id and ID clash.
        Assert.Equal("Duplicate column name: ID", RuleOf(twoNames, "t"))
        Dim emptyIndex As New DbTable()
        emptyIndex.Columns.Add(Col("id", True))
        emptyIndex.Indexes.Add(New DbIndex With {.Name = "ix", .IndexType = IndexType.Index})
        Assert.Equal("Index 'ix' must contain at least one column.", RuleOf(emptyIndex, "t"))
        ' twoNames still has duplicate columns, yet the name message comes back, so the name is
        ' checked before the columns.
        Assert.Equal("Table name cannot start with a number.", RuleOf(twoNames, "1t"))
        ' An empty table with an empty name reports the name and not the missing key, which puts
        ' the name check first.
        Assert.Equal("Table name is required.", RuleOf(New DbTable(), ""))
    End Sub

    <Fact>
    Public Sub CreateFromSql_ParsesTheStatementAndItsDdlRunsOnTheServer()
        ' The dialog is never shown. CmdSave_Click parses the text into the private _answer field.
        Dim dlg As New FrmAddFrmSQL()
        ' The statement mixes backquoted and bare names. It includes the columns key_name and
        ' index_no, which must not be read as index lines, and a CONSTRAINT line, which must not
        ' become an index.
        dlg.MySQL_DDL.Text = (
            "CREATE TABLE IF NOT EXISTS `orders` (" & vbCrLf &
            "  `id` int(11) NOT NULL AUTO_INCREMENT," & vbCrLf &
            "  `code` varchar(40) NOT NULL DEFAULT 'none'," & vbCrLf &
            "  `total` decimal(10,2) DEFAULT 0," & vbCrLf &
            "  kind ENUM('a','b')," & vbCrLf &
            "  key_name varchar(20)," & vbCrLf &
            "  index_no int," & vbCrLf &
            "  PRIMARY KEY (`id`)," & vbCrLf &
            "  UNIQUE KEY `uk_code` (`code`)," & vbCrLf &
            "  KEY `ix_total` (`total`, `code`)," & vbCrLf &
            "  INDEX ix_kind (kind)," & vbCrLf &
            "  INDEX ix_no (index_no)," & vbCrLf &
            "  FULLTEXT KEY `ft_name` (`key_name`)," & vbCrLf &
            "  CONSTRAINT `fk_x` FOREIGN KEY (`id`) REFERENCES `other` (`id`)" & vbCrLf &
            ") ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COLLATE=utf8mb4_unicode_ci;")
        ViewerTests.Invoke(dlg, "CmdSave_Click", Nothing, EventArgs.Empty)
        Dim t = ViewerTests.Field(Of DbTable)(dlg, "_answer")
        Assert.Equal("orders", t.Name)
        Assert.Equal({"id", "code", "total", "kind", "key_name", "index_no"}, t.Columns.Select(Function(c) c.Name))
        ' A single length moves from the type into Length (int(11) gives INT and 11).
        ' DECIMAL(10,2) and the ENUM list stay in the type with Length 0.
        Assert.Equal({"INT", "VARCHAR", "DECIMAL(10,2)", "ENUM('a','b')", "VARCHAR", "INT"}, t.Columns.Select(Function(c) c.DataType))
        Assert.Equal({11, 40, 0, 0, 20, 0}, t.Columns.Select(Function(c) c.Length))
        Assert.True(t.Columns(0).IsPrimaryKey AndAlso t.Columns(0).AutoIncrement AndAlso t.Columns(1).NotNull)
        Assert.Equal("'none'", t.Columns(1).DefaultValue)
        ' PRIMARY KEY and the foreign-key CONSTRAINT do not appear among the indexes. INDEX and
        ' KEY both give Index type, keeping their column order.
        Assert.Equal({"uk_code:Unique:code", "ix_total:Index:total,code", "ix_kind:Index:kind", "ix_no:Index:index_no", "ft_name:FullText:key_name"},
                     t.Indexes.Select(Function(i) $"{i.Name}:{i.IndexType}:{String.Join(",", i.Columns)}"))
        Assert.Equal({"InnoDB", "utf8mb4", "utf8mb4_unicode_ci"}, {t.Settings.Engine, t.Settings.Charset, t.Settings.Collation})
        ' Lower-case keywords and unquoted names parse as well.
        Assert.Equal("users", dlg.ParseCreateTable("create table if not exists users (id int)").Name)
        ' The toolbar reuses one instance: a later use must not hand back an earlier answer.
        Using again As New FrmAddFrmSQL()
            ' An earlier answer is planted and the form is already shown, so ShowMe fails at
            ' ShowDialog. By then it must already have cleared _answer.
            GetType(FrmAddFrmSQL).GetField("_answer", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(again, t)
            again.Show()
            Assert.Throws(Of InvalidOperationException)(Sub() again.ShowMe())
            Assert.Null(ViewerTests.Field(Of DbTable)(again, "_answer"))
        End Using

        ' The server's own version shows what it made of the DDL. It writes 0 as 0.00 for
        ' decimal(10,2) and adds DEFAULT NULL to the nullable enum.
        Dim created = CreatedOnServer(t)
        Assert.Contains("`code` varchar(40) NOT NULL DEFAULT 'none'", created)
        Assert.Contains("`total` decimal(10,2) DEFAULT 0.00", created)
        Assert.Contains("`kind` enum('a','b') DEFAULT NULL", created)
        Assert.Contains("FULLTEXT KEY `ft_name` (`key_name`)", created)
    End Sub

    ''' <summary>Runs the table's DDL in a fresh database and gives the server's SHOW CREATE TABLE.</summary>
    Private Shared Function CreatedOnServer(t As DbTable) As String
        ' Host, port, user and password come from the test assembly's appSettings.
        Dim s = ConfigurationManager.AppSettings
        Using conn As New MySqlConnection($"Server={s("DbHost")};Port={s("DbPort")};Uid={s("DbUser")};Pwd={s("DbPassword")};")
            conn.Open()
            ' The database is dropped and recreated on every call, so tables left from other tests
            ' cannot clash. The statements before SHOW CREATE TABLE return no rows, so the
            ' reader's first result set is its output.
            Using cmd As New MySqlCommand("DROP DATABASE IF EXISTS qn_test_tableeditor; CREATE DATABASE qn_test_tableeditor; USE qn_test_tableeditor; " &
                                          t.GenerateDDL() & $" SHOW CREATE TABLE `{t.Name}`", conn)
                Using r = cmd.ExecuteReader()
                    Assert.True(r.Read())
                    ' Column 1 of SHOW CREATE TABLE holds the statement, while column 0 is the
                    ' table name.
                    Return r.GetString(1)
                End Using
            End Using
        End Using
    End Function

    <Fact>
    Public Sub ColumnDdl_ValuesAndUnsignedFollowTheType_OnUpdateFollowsTheDefault()
        Dim t As New DbTable With {.Name = "member"}
        t.Columns.AddRange({
            New DbColumn With {.Name = "status", .DataType = "ENUM", .Flags = "'active','blocked'", .NotNull = True, .DefaultValue = "'active'"},
            New DbColumn With {.Name = "score", .DataType = "INT", .Length = 10, .Flags = "UNSIGNED", .DefaultValue = "0"},
            New DbColumn With {.Name = "seen", .DataType = "TIMESTAMP", .NotNull = True, .DefaultValue = "current_timestamp()", .Flags = "ON UPDATE current_timestamp()"}})
        ' ENUM values come from Flags and go inside the type's parentheses. For INT, UNSIGNED
        ' follows the length.
        Assert.Equal("`status` ENUM('active','blocked') NOT NULL DEFAULT 'active'", t.Columns(0).GenerateDDL())
        ' A nullable column is written with an explicit NULL, which the server's version leaves
        ' out.
        Assert.Equal("`score` INT(10) UNSIGNED NULL DEFAULT 0", t.Columns(1).GenerateDDL())
        Dim created = CreatedOnServer(t)
        Assert.Contains("`status` enum('active','blocked') NOT NULL DEFAULT 'active'", created)
        Assert.Contains("`score` int(10) unsigned DEFAULT 0", created)
        ' The ON UPDATE flag of the TIMESTAMP column must come after its default for the server to
        ' keep both.
        Assert.Contains("`seen` timestamp NOT NULL DEFAULT current_timestamp() ON UPDATE current_timestamp()", created)
    End Sub

    <Fact>
    Public Sub GenerateDdl_KeysOptionsAndForeignKeysFromConstraints()
        Dim t As New DbTable With {.Name = "orders"}
        t.Columns.AddRange({Col("id", True), Col("customer_id")})
        ' The Primary-type index produces no second line beside the PRIMARY KEY from the key
        ' column.
        t.Indexes.Add(New DbIndex With {.Name = "PK_orders", .IndexType = IndexType.Primary, .Columns = New List(Of String) From {"id"}})
        t.Indexes.Add(New DbIndex With {.Name = "ux_c", .IndexType = IndexType.Unique, .Columns = New List(Of String) From {"customer_id", "id"}})
        t.Indexes.Add(New DbIndex With {.Name = "ft", .IndexType = IndexType.FullText, .Columns = New List(Of String) From {"customer_id"}})
        ' An empty collation adds no COLLATE, and AutoIncrement 1 adds no AUTO_INCREMENT option.
        ' The earlier test printed 100.
        t.Settings = New DbTableSettings With {.Engine = "InnoDB", .Charset = "utf8mb4", .Collation = "", .AutoIncrement = 1}
        t.Constraints.Add(New DbConstraint With {.Name = "fk_cust", .Type = ConstraintType.ForeignKey, .ReferenceTable = "customers",
                          .Columns = New List(Of String) From {"customer_id"}, .ReferenceColumns = New List(Of String) From {"id"}})
        ' Neither constraint shows up in the CREATE TABLE statement: the foreign key only goes
        ' into the ALTER statements, and the unique constraint appears nowhere in the expected
        ' DDL.
        t.Constraints.Add(New DbConstraint With {.Name = "uq", .Type = ConstraintType.Unique, .Columns = New List(Of String) From {"id"}})
        Dim ddl = String.Join(Environment.NewLine,
            "CREATE TABLE `orders` (",
            "  `id` INT NOT NULL,",
            "  `customer_id` INT NULL,",
            "  PRIMARY KEY (`id`),",
            "  UNIQUE KEY `ux_c` (`customer_id`, `id`),",
            "  FULLTEXT KEY `ft` (`customer_id`)",
            ") ENGINE=InnoDB DEFAULT CHARSET=utf8mb4;", "")
        Assert.Equal(ddl, t.GenerateDDL())
        Dim fk = Assert.Single(t.GenerateForeignKeyDDL())
        ' Line breaks and runs of spaces are collapsed, so only the statement's words are
        ' compared.
        Assert.Equal("ALTER TABLE `orders` ADD CONSTRAINT `fk_cust` FOREIGN KEY (`customer_id`) REFERENCES `customers` (`id`);",
                     String.Join(" ", fk.Split({vbCr, vbLf, " "}, StringSplitOptions.RemoveEmptyEntries)))
        ' The whole project's DDL holds the ALTER statements only when asked for them.
        Dim project As New DbProject()
        project.Tables.Add(t)
        ' When asked for, each ALTER statement follows the CREATE TABLE statements after a blank
        ' line.
        Assert.EndsWith(ddl & Environment.NewLine & Environment.NewLine & fk & Environment.NewLine, project.GenerateDatabaseDDL(True))
        Assert.DoesNotContain("ALTER TABLE", project.GenerateDatabaseDDL(False))

        ' Show DDL for one table: the Include FK's toggle appears and adds or drops the ALTER statements.
        Using frm As New FrmDDLTableShow()
            frm.Show()
            ' ShowMe fills the text and the checkbox before its ShowDialog fails on the
            ' already-shown form.
            Assert.Throws(Of InvalidOperationException)(Sub() frm.ShowMe(t))
            Assert.True(frm.ChkIncludeFKs.Visible)
            Assert.Equal(ddl, frm.MySQL_DDL.Text)
            frm.ChkIncludeFKs.Checked = True
            ' Ticking the box appends the ALTER statement after a single line break, and unticking
            ' it restores the plain DDL.
            Assert.Equal(ddl & Environment.NewLine & fk, frm.MySQL_DDL.Text)
            frm.ChkIncludeFKs.Checked = False
            Assert.Equal(ddl, frm.MySQL_DDL.Text)
            ' Copy with the text cleared copies nothing instead of throwing.
            frm.MySQL_DDL.Text = ""
            ViewerTests.Invoke(frm, "CmdCopy_Click", Nothing, EventArgs.Empty)
        End Using
    End Sub

    <Fact>
    Public Sub ChoosingACharset_FillsTheCollationsFromItsFile_AndPicksAGeneralOne()
        Using frm As New FrmAddEditTable()
            ' Setting the charset text fills the collation list. It then selects a collation that
            ' is not the first listed one but a "general" one.
            frm.CbCharSet.Text = "latin1"
            Dim listed = frm.CbCollation.Items.Cast(Of String)().ToList()
            Assert.Equal(10, listed.Count)
            Assert.Equal("latin1_german1_ci", listed(0))
            Assert.Equal("latin1_general_cs", frm.CbCollation.Text)
            frm.CbCharSet.Text = "utf8"
            ' For utf8 the selected collation carries the utf8mb3 prefix.
            Assert.Equal("utf8mb3_general_nopad_ci", frm.CbCollation.Text)
        End Using
    End Sub

End Class
