Imports System.Configuration
Imports System.Windows.Forms
Imports MySql.Data.MySqlClient
Imports QualeNia
Imports QualeNia.Ixdato.DatabaseDesigner.Core

''' <summary>Database sync and reverse engineering against the MariaDB named in App.config.</summary>
Public Class DatabaseTests

    ''' <summary>A project pointing at a freshly emptied database of the given name.</summary>
    Private Shared Function ProjectOnNewDatabase(dbName As String) As DbProject
        ' Server settings come from the appSettings keys in App.config; DbPort must parse as an
        ' integer or CInt throws.
        Dim settings = ConfigurationManager.AppSettings
        Dim project As New DbProject With {.DbHost = settings("DbHost"), .DbPort = CInt(settings("DbPort")),
            .DbUser = settings("DbUser"), .DbPassword = settings("DbPassword"), .DbName = dbName}
        ' The name is cleared so the connection opens with no default database, since the one
        ' named is about to be dropped or does not exist yet.
        project.DbName = ""
        Using conn As New MySqlConnection(project.ConnectionString)
            conn.Open()
            ' Dropping and then creating in one command leaves an empty database of that name on
            ' every run; the backticks quote the name.
            Using cmd As New MySqlCommand($"DROP DATABASE IF EXISTS `{dbName}`; CREATE DATABASE `{dbName}`", conn)
                cmd.ExecuteNonQuery()
            End Using
        End Using
        ' The name is set back so every later connection string selects the fresh database.
        project.DbName = dbName
        Return project
    End Function

    ''' <summary>
    ''' Opens its own connection per call and returns the first column of the first row; the tests
    ''' also use it to run DDL and ignore the result.
    ''' </summary>
    Private Shared Function Scalar(project As DbProject, sql As String) As Object
        Using conn As New MySqlConnection(project.ConnectionString)
            conn.Open()
            Using cmd As New MySqlCommand(sql, conn)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Function Table(name As String, ParamArray columns As DbColumn()) As DbTable
        Dim t As New DbTable With {.Name = name}
        t.Columns.AddRange(columns)
        Return t
    End Function

    <Fact>
    Public Sub SyncTable_CreatesMissingTablesThenAddsAndModifiesColumns()
        Dim project = ProjectOnNewDatabase("qn_test_sync")
        ' customer has 4 columns and invoice 1, which is the 5 counted in information_schema
        ' below.
        Dim customer = Table("customer", New DbColumn With {.Name = "id", .DataType = "INT", .IsPrimaryKey = True, .NotNull = True, .AutoIncrement = True},
                                         New DbColumn With {.Name = "name", .DataType = "VARCHAR", .Length = 50},
                                         New DbColumn With {.Name = "status", .DataType = "ENUM", .Flags = "'active','blocked'"},
                                         New DbColumn With {.Name = "score", .DataType = "INT", .Length = 10, .Flags = "UNSIGNED"})
        Dim invoice = Table("invoice", New DbColumn With {.Name = "id", .DataType = "INT", .IsPrimaryKey = True, .NotNull = True})

        ' A new engine is made for each pass so that its Logs hold only that pass's entries.
        Dim first As New DatabaseSyncEngine(project.ConnectionString, project.DbName)
        first.SyncTable(customer)
        first.SyncTable(invoice)
        ' Every entry of the first pass has AlertMode 2, the same mode the later checks pair with
        ' "added" and "modified".
        Assert.All(first.Logs, Sub(l) Assert.Equal(2, l.AlertMode))
        Assert.Equal(5L, Convert.ToInt64(Scalar(project, "SELECT COUNT(*) FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = 'qn_test_sync'")))

        ' Length 50 to 120, a third enum value and a new invoice column: the second pass must
        ' modify two columns and add one.
        customer.Columns(1).Length = 120
        customer.Columns(2).Flags = "'active','blocked','gone'"
        invoice.Columns.Add(New DbColumn With {.Name = "total", .DataType = "DECIMAL", .Length = 10})
        Dim second As New DatabaseSyncEngine(project.ConnectionString, project.DbName)
        second.SyncTable(customer)
        second.SyncTable(invoice)
        Assert.Contains(second.Logs, Function(l) l.AlertMode = 2 AndAlso l.Info.Contains("`customer`.`name` modified"))
        Assert.Contains(second.Logs, Function(l) l.AlertMode = 2 AndAlso l.Info.Contains("`invoice`.`total` added"))
        ' The server reports the type in lower case with its length, as varchar(120).
        Assert.Equal("varchar(120)", Scalar(project, "SELECT COLUMN_TYPE FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = 'qn_test_sync' AND COLUMN_NAME = 'name'"))
        Dim statusType = Function() Scalar(project, "SELECT COLUMN_TYPE FROM information_schema.COLUMNS WHERE TABLE_SCHEMA = 'qn_test_sync' AND COLUMN_NAME = 'status'")
        Assert.Equal("enum('active','blocked','gone')", statusType())

        Dim third As New DatabaseSyncEngine(project.ConnectionString, project.DbName)
        third.SyncTable(customer)
        ' Syncing an unchanged table gives a single log entry with AlertMode 0.
        Assert.Equal(0, Assert.Single(third.Logs).AlertMode)
        ' Removing the third enum value checks that sync narrows a column as well as widening it.
        customer.Columns(2).Flags = "'active','blocked'"
        third.SyncTable(customer)
        Assert.Equal("enum('active','blocked')", statusType())

        ' A table the server refuses reaches the caller with the server's message.
        Dim refused = Table("broken", New DbColumn With {.Name = "x", .DataType = "NOSUCHTYPE"})
        ' ThrowsAny accepts MySqlException or any subclass, and the server's text is expected to
        ' come through in Message.
        Assert.Contains("Unknown data type", Assert.ThrowsAny(Of MySqlException)(Sub() third.SyncTable(refused)).Message)
    End Sub

    <Fact>
    Public Sub ProjectSettings_SaveWritesTheFieldsAndMarksTheProjectDirty_CancelChangesNothing()
        Using ctl As New MainControl()
            ' The default instance from My.Forms is used, so Answering can watch the same dialog
            ' object the handler shows.
            Dim dlg = QualeNia.My.MyProject.Forms.FrmProjectInfo
            ' Opens the settings dialog through its toolbar handler, fills in four fields, then
            ' clicks the button passed in.
            Dim edit = Sub(answer As Button)
                           DesignerFileTests.Answering(Sub() ViewerTests.Invoke(ctl, "TsbProjectDatabaseSettings_Click", Nothing, EventArgs.Empty),
                               (dlg, Sub()
                                         dlg.TxtName.Text = "shop"
                                         dlg.TxtDbName.Text = "shop_db"
                                         dlg.NudDbPort.Value = 3307
                                         dlg.ChkDbUseSSL.Checked = True
                                         answer.PerformClick()
                                     End Sub))
                       End Sub
            Dim before = ctl._project.DbName
            ' Cancel is answered first, so DbName and the dirty flag must stay as they were.
            edit(dlg.CmdCancel)
            Assert.Equal(before, ctl._project.DbName)
            Assert.False(ctl._project.IsDirty)
            edit(dlg.CmdSave)
            Dim p = ctl._project
            ' The values are compared as strings so mixed types fit in one array: name, database,
            ' port 3307 and SSL True.
            Assert.Equal({"shop", "shop_db", "3307", "True"}, {p.Name, p.DbName, CStr(p.DbPort), CStr(p.DbUseSSL)})
            Assert.True(p.IsDirty)
        End Using
    End Sub

    <Fact>
    Public Sub TestConnection_FailsForAMissingDatabaseAndAWrongPassword()
        Dim project = ProjectOnNewDatabase("qn_test_conn")
        Assert.True(project.TestConnection().Success)
        ' The server is reachable but the database is not there; the error message names the
        ' missing database.
        project.DbName = "qn_test_no_such_database"
        Dim result = project.TestConnection()
        Assert.False(result.Success)
        Assert.Contains("qn_test_no_such_database", result.ErrorMessage)
        project.DbName = "qn_test_conn"
        ' Name restored but password wrong: the test must fail for the login alone.
        project.DbPassword = "wrong"
        Assert.False(project.TestConnection().Success)
    End Sub

    <Fact>
    Public Sub LoadDatabase_ReadsTablesColumnsIndexesAndForeignKeys()
        Dim project = ProjectOnNewDatabase("qn_test_reverse")
        ' A freshly emptied database gives an empty table list.
        Assert.Empty(New DatabaseReverseEngineer(project.ConnectionString, project.DbName).LoadDatabase())
        ' Scalar runs both CREATE TABLE statements in one command; its result is ignored.
        Scalar(project, "CREATE TABLE customer (id INT NOT NULL AUTO_INCREMENT, email VARCHAR(80) NOT NULL DEFAULT 'none', " &
               "PRIMARY KEY (id), UNIQUE KEY uq_email (email)) ENGINE=InnoDB DEFAULT CHARSET=utf8mb4 COMMENT='buyers'; " &
               "CREATE TABLE purchase (id INT NOT NULL, customer_id INT NOT NULL COMMENT 'who', PRIMARY KEY (id), " &
               "KEY ix_customer (customer_id), CONSTRAINT fk_customer FOREIGN KEY (customer_id) REFERENCES customer (id)) ENGINE=InnoDB")

        Dim tables = New DatabaseReverseEngineer(project.ConnectionString, project.DbName).LoadDatabase()

        ' Tables come back in the order customer, purchase.
        Assert.Equal({"customer", "purchase"}, tables.Select(Function(t) t.Name))
        Dim customer = tables(0), purchase = tables(1)
        Assert.Equal("buyers", customer.Settings.Comment)
        Assert.Equal("utf8mb4", customer.Settings.Charset)
        Assert.True(customer.Columns(0).IsPrimaryKey AndAlso customer.Columns(0).AutoIncrement)
        ' The default value keeps its quotes, as 'none'.
        Assert.Equal({"VARCHAR", "80", "'none'"}, {customer.Columns(1).DataType, CStr(customer.Columns(1).Length), customer.Columns(1).DefaultValue})
        Assert.Contains(customer.Indexes, Function(i) i.IndexType = IndexType.Unique AndAlso i.Columns.SequenceEqual({"email"}))
        Assert.Equal("who", purchase.Columns(1).Comments)
        ' The primary key is listed among the indexes with type Primary.
        Assert.Contains(purchase.Indexes, Function(i) i.IndexType = IndexType.Primary AndAlso i.Columns.SequenceEqual({"id"}))
        Dim fk = Assert.Single(purchase.Constraints)
        Assert.Equal(ConstraintType.ForeignKey, fk.Type)
        Assert.Equal({"customer_id", "customer", "id"}, {fk.Columns.Single(), fk.ReferenceTable, fk.ReferenceColumns.Single()})
    End Sub

    <Fact>
    Public Sub ReverseEngineering_ReplacesTheModelsTablesAndItsRelations()
        Dim project = ProjectOnNewDatabase("qn_test_reverse_model")
        ' shelf is the only table in the database, so it is all the model should hold afterwards.
        Scalar(project, "CREATE TABLE shelf (id INT PRIMARY KEY)")
        Using ctl As New MainControl()
            ' a, b and their relation are in the model before reverse engineering, so the test can
            ' see them replaced.
            Dim a As New DbTable With {.Name = "a"}, b As New DbTable With {.Name = "b"}
            project.Tables.AddRange({a, b})
            project.Relations.Add(New DbRelation With {.FromTableId = a.Id, .ToTableId = b.Id})
            ctl._project = project
            Dim box = QualeNia.My.MyProject.Forms.FrmMsgBox
            ' The message box is answered with No; afterwards only shelf is left and the old
            ' relation is gone.
            DesignerFileTests.Answering(Sub() ViewerTests.Invoke(ctl, "TsbReverseEngeneering_Click", Nothing, EventArgs.Empty), (box, AddressOf box.CmdNo.PerformClick))
            Assert.Equal("shelf", Assert.Single(project.Tables).Name)
            Assert.Empty(project.Relations)
        End Using
    End Sub

End Class
