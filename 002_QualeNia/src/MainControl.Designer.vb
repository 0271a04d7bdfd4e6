Partial Class MainControl
    Inherits System.Windows.Forms.UserControl

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TlpMainGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.KryptonToolStrip1 = New Krypton.Toolkit.KryptonToolStrip()
        Me.TsbSave = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbUndo = New System.Windows.Forms.ToolStripButton()
        Me.TsbRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbCut = New System.Windows.Forms.ToolStripButton()
        Me.TsbCopy = New System.Windows.Forms.ToolStripButton()
        Me.TsbPaste = New System.Windows.Forms.ToolStripButton()
        Me.TsbDuplicate = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbSelectAll = New System.Windows.Forms.ToolStripButton()
        Me.TsbSelectInvert = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbCreateTableFromSQL = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbProjectDatabaseSettings = New System.Windows.Forms.ToolStripButton()
        Me.TsbReverseEngeneering = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbDatabaseSync = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.ExportImageToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportAsHTMLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.GenerateDBDDLToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CreateStandaloneViewerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel9 = New System.Windows.Forms.ToolStripLabel()
        Me.TxtSearch = New System.Windows.Forms.ToolStripTextBox()
        Me.TsbSearch = New System.Windows.Forms.ToolStripButton()
        Me.TsbShowHideSearch = New System.Windows.Forms.ToolStripButton()
        Me.KryptonToolStrip2 = New Krypton.Toolkit.KryptonToolStrip()
        Me.TsbAlignToGrid = New System.Windows.Forms.ToolStripButton()
        Me.TsbAutoSpace = New System.Windows.Forms.ToolStripButton()
        Me.TsbCenterModel = New System.Windows.Forms.ToolStripButton()
        Me.TsbOrganizeModel = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbShowHideGrid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbSyncLog = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripLabel3 = New System.Windows.Forms.ToolStripLabel()
        Me.LblFPS = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel4 = New System.Windows.Forms.ToolStripLabel()
        Me.LblZoom = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel5 = New System.Windows.Forms.ToolStripLabel()
        Me.LblTables = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.LblZones = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.LblRelations = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.LblFields = New System.Windows.Forms.ToolStripLabel()
        Me.PnlCanvas = New System.Windows.Forms.Panel()
        Me.LstSearch = New System.Windows.Forms.ListView()
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SplitContainer2 = New System.Windows.Forms.SplitContainer()
        Me.PnlMinimap = New System.Windows.Forms.Panel()
        Me.KryptonNavigator1 = New Krypton.Navigator.KryptonNavigator()
        Me.KryptonPage1 = New Krypton.Navigator.KryptonPage()
        Me.LstTableList = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.KryptonToolStrip3 = New Krypton.Toolkit.KryptonToolStrip()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbAddTable = New System.Windows.Forms.ToolStripButton()
        Me.TsbRemoveTable = New System.Windows.Forms.ToolStripButton()
        Me.KryptonPage2 = New Krypton.Navigator.KryptonPage()
        Me.LstZoneList = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.KryptonToolStrip4 = New Krypton.Toolkit.KryptonToolStrip()
        Me.ToolStripLabel2 = New System.Windows.Forms.ToolStripLabel()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbAddZone = New System.Windows.Forms.ToolStripButton()
        Me.TsbRemoveZone = New System.Windows.Forms.ToolStripButton()
        Me.KryptonPage3 = New Krypton.Navigator.KryptonPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TxtContainerName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.PicColorNode = New System.Windows.Forms.PictureBox()
        Me.HsvColorPicker1 = New QualeNia.HsvColorPicker()
        Me.TxtNodeText = New System.Windows.Forms.TextBox()
        Me.SplitLog = New System.Windows.Forms.SplitContainer()
        Me.LstLog = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TlpMainGrid.SuspendLayout()
        Me.KryptonToolStrip1.SuspendLayout()
        Me.KryptonToolStrip2.SuspendLayout()
        Me.PnlCanvas.SuspendLayout()
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer2.Panel1.SuspendLayout()
        Me.SplitContainer2.Panel2.SuspendLayout()
        Me.SplitContainer2.SuspendLayout()
        CType(Me.KryptonNavigator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonNavigator1.SuspendLayout()
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage1.SuspendLayout()
        Me.KryptonToolStrip3.SuspendLayout()
        CType(Me.KryptonPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage2.SuspendLayout()
        Me.KryptonToolStrip4.SuspendLayout()
        CType(Me.KryptonPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.PicColorNode, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.SplitLog, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitLog.Panel1.SuspendLayout()
        Me.SplitLog.Panel2.SuspendLayout()
        Me.SplitLog.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.TlpMainGrid)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.SplitContainer2)
        Me.SplitContainer1.Panel2MinSize = 300
        Me.SplitContainer1.Size = New System.Drawing.Size(1521, 680)
        Me.SplitContainer1.SplitterDistance = 1216
        Me.SplitContainer1.TabIndex = 3
        '
        'TlpMainGrid
        '
        Me.TlpMainGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.TlpMainGrid.ColumnCount = 2
        Me.TlpMainGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TlpMainGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMainGrid.Controls.Add(Me.KryptonToolStrip1, 1, 0)
        Me.TlpMainGrid.Controls.Add(Me.KryptonToolStrip2, 0, 1)
        Me.TlpMainGrid.Controls.Add(Me.PnlCanvas, 1, 1)
        Me.TlpMainGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpMainGrid.Location = New System.Drawing.Point(0, 0)
        Me.TlpMainGrid.Margin = New System.Windows.Forms.Padding(1)
        Me.TlpMainGrid.Name = "TlpMainGrid"
        Me.TlpMainGrid.RowCount = 2
        Me.TlpMainGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TlpMainGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMainGrid.Size = New System.Drawing.Size(1216, 680)
        Me.TlpMainGrid.TabIndex = 1
        '
        'KryptonToolStrip1
        '
        Me.KryptonToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.KryptonToolStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.KryptonToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.KryptonToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.KryptonToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsbSave, Me.ToolStripSeparator3, Me.TsbUndo, Me.TsbRedo, Me.ToolStripSeparator4, Me.TsbCut, Me.TsbCopy, Me.TsbPaste, Me.TsbDuplicate, Me.ToolStripSeparator7, Me.TsbSelectAll, Me.TsbSelectInvert, Me.ToolStripSeparator2, Me.TsbCreateTableFromSQL, Me.ToolStripSeparator11, Me.TsbProjectDatabaseSettings, Me.TsbReverseEngeneering, Me.ToolStripSeparator5, Me.TsbDatabaseSync, Me.ToolStripSeparator8, Me.ToolStripButton1, Me.ToolStripSeparator12, Me.ToolStripLabel9, Me.TxtSearch, Me.TsbSearch, Me.TsbShowHideSearch})
        Me.KryptonToolStrip1.Location = New System.Drawing.Point(50, 0)
        Me.KryptonToolStrip1.Name = "KryptonToolStrip1"
        Me.KryptonToolStrip1.Size = New System.Drawing.Size(1166, 39)
        Me.KryptonToolStrip1.TabIndex = 0
        Me.KryptonToolStrip1.Text = "KryptonToolStrip1"
        '
        'TsbSave
        '
        Me.TsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbSave.Image = My.Resources.Resources.save
        Me.TsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbSave.Name = "TsbSave"
        Me.TsbSave.Size = New System.Drawing.Size(36, 36)
        Me.TsbSave.Text = "Save Project"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 39)
        '
        'TsbUndo
        '
        Me.TsbUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbUndo.Image = My.Resources.Resources.undo
        Me.TsbUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbUndo.Name = "TsbUndo"
        Me.TsbUndo.Size = New System.Drawing.Size(36, 36)
        Me.TsbUndo.Text = "Undo"
        '
        'TsbRedo
        '
        Me.TsbRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbRedo.Image = My.Resources.Resources.redo
        Me.TsbRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbRedo.Name = "TsbRedo"
        Me.TsbRedo.Size = New System.Drawing.Size(36, 36)
        Me.TsbRedo.Text = "Redo"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 39)
        '
        'TsbCut
        '
        Me.TsbCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbCut.Image = My.Resources.Resources.cut
        Me.TsbCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbCut.Name = "TsbCut"
        Me.TsbCut.Size = New System.Drawing.Size(36, 36)
        Me.TsbCut.Text = "Cut"
        '
        'TsbCopy
        '
        Me.TsbCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbCopy.Image = My.Resources.Resources.copy
        Me.TsbCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbCopy.Name = "TsbCopy"
        Me.TsbCopy.Size = New System.Drawing.Size(36, 36)
        Me.TsbCopy.Text = "Copy"
        '
        'TsbPaste
        '
        Me.TsbPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbPaste.Image = My.Resources.Resources.paste
        Me.TsbPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbPaste.Name = "TsbPaste"
        Me.TsbPaste.Size = New System.Drawing.Size(36, 36)
        Me.TsbPaste.Text = "Paste"
        '
        'TsbDuplicate
        '
        Me.TsbDuplicate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbDuplicate.Image = My.Resources.Resources.duplicate
        Me.TsbDuplicate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbDuplicate.Name = "TsbDuplicate"
        Me.TsbDuplicate.Size = New System.Drawing.Size(36, 36)
        Me.TsbDuplicate.Text = "Duplicate"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 39)
        '
        'TsbSelectAll
        '
        Me.TsbSelectAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbSelectAll.Image = My.Resources.Resources.select_all
        Me.TsbSelectAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbSelectAll.Name = "TsbSelectAll"
        Me.TsbSelectAll.Size = New System.Drawing.Size(36, 36)
        Me.TsbSelectAll.Text = "Select All"
        '
        'TsbSelectInvert
        '
        Me.TsbSelectInvert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbSelectInvert.Image = My.Resources.Resources.invert_select
        Me.TsbSelectInvert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbSelectInvert.Name = "TsbSelectInvert"
        Me.TsbSelectInvert.Size = New System.Drawing.Size(36, 36)
        Me.TsbSelectInvert.Text = "Invert Selection"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 39)
        '
        'TsbCreateTableFromSQL
        '
        Me.TsbCreateTableFromSQL.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbCreateTableFromSQL.Image = My.Resources.Resources.NewTableSQL
        Me.TsbCreateTableFromSQL.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbCreateTableFromSQL.Name = "TsbCreateTableFromSQL"
        Me.TsbCreateTableFromSQL.Size = New System.Drawing.Size(36, 36)
        Me.TsbCreateTableFromSQL.Text = "SQL Create to Visual Table"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 39)
        '
        'TsbProjectDatabaseSettings
        '
        Me.TsbProjectDatabaseSettings.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbProjectDatabaseSettings.Image = My.Resources.Resources.database_settings
        Me.TsbProjectDatabaseSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbProjectDatabaseSettings.Name = "TsbProjectDatabaseSettings"
        Me.TsbProjectDatabaseSettings.Size = New System.Drawing.Size(36, 36)
        Me.TsbProjectDatabaseSettings.Text = "Database Settings"
        '
        'TsbReverseEngeneering
        '
        Me.TsbReverseEngeneering.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbReverseEngeneering.Image = My.Resources.Resources.database_reverse
        Me.TsbReverseEngeneering.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbReverseEngeneering.Name = "TsbReverseEngeneering"
        Me.TsbReverseEngeneering.Size = New System.Drawing.Size(36, 36)
        Me.TsbReverseEngeneering.Text = "Reverse Engeneer Database from Server"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 39)
        '
        'TsbDatabaseSync
        '
        Me.TsbDatabaseSync.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbDatabaseSync.Image = My.Resources.Resources.database_sync
        Me.TsbDatabaseSync.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbDatabaseSync.Name = "TsbDatabaseSync"
        Me.TsbDatabaseSync.Size = New System.Drawing.Size(36, 36)
        Me.TsbDatabaseSync.Text = "Database Sync"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExportImageToolStripMenuItem, Me.ExportAsHTMLToolStripMenuItem, Me.ToolStripMenuItem1, Me.GenerateDBDDLToolStripMenuItem, Me.ToolStripMenuItem2, Me.CreateStandaloneViewerToolStripMenuItem})
        Me.ToolStripButton1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripButton1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripButton1.Image = My.Resources.Resources.export
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(105, 36)
        Me.ToolStripButton1.Text = "Export"
        '
        'ExportImageToolStripMenuItem
        '
        Me.ExportImageToolStripMenuItem.Image = My.Resources.Resources.export_image
        Me.ExportImageToolStripMenuItem.Name = "ExportImageToolStripMenuItem"
        Me.ExportImageToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.ExportImageToolStripMenuItem.Text = "Export Image"
        '
        'ExportAsHTMLToolStripMenuItem
        '
        Me.ExportAsHTMLToolStripMenuItem.Image = My.Resources.Resources.export_html
        Me.ExportAsHTMLToolStripMenuItem.Name = "ExportAsHTMLToolStripMenuItem"
        Me.ExportAsHTMLToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.ExportAsHTMLToolStripMenuItem.Text = "HTML Report"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(274, 6)
        '
        'GenerateDBDDLToolStripMenuItem
        '
        Me.GenerateDBDDLToolStripMenuItem.Image = My.Resources.Resources.export_ddl
        Me.GenerateDBDDLToolStripMenuItem.Name = "GenerateDBDDLToolStripMenuItem"
        Me.GenerateDBDDLToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.GenerateDBDDLToolStripMenuItem.Text = "Generate DB DDL"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(274, 6)
        '
        'CreateStandaloneViewerToolStripMenuItem
        '
        Me.CreateStandaloneViewerToolStripMenuItem.Image = My.Resources.Resources.save
        Me.CreateStandaloneViewerToolStripMenuItem.Name = "CreateStandaloneViewerToolStripMenuItem"
        Me.CreateStandaloneViewerToolStripMenuItem.Size = New System.Drawing.Size(277, 26)
        Me.CreateStandaloneViewerToolStripMenuItem.Text = "Create Standalone Viewer"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel9
        '
        Me.ToolStripLabel9.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel9.Name = "ToolStripLabel9"
        Me.ToolStripLabel9.Size = New System.Drawing.Size(61, 36)
        Me.ToolStripLabel9.Text = "Search"
        '
        'TxtSearch
        '
        Me.TxtSearch.BackColor = System.Drawing.Color.Black
        Me.TxtSearch.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TxtSearch.ForeColor = System.Drawing.Color.White
        Me.TxtSearch.Name = "TxtSearch"
        Me.TxtSearch.Size = New System.Drawing.Size(200, 39)
        '
        'TsbSearch
        '
        Me.TsbSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbSearch.Image = My.Resources.Resources.lupa
        Me.TsbSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbSearch.Name = "TsbSearch"
        Me.TsbSearch.Size = New System.Drawing.Size(36, 36)
        Me.TsbSearch.Text = "Search on Project"
        '
        'TsbShowHideSearch
        '
        Me.TsbShowHideSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbShowHideSearch.Image = My.Resources.Resources.add_table
        Me.TsbShowHideSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbShowHideSearch.Name = "TsbShowHideSearch"
        Me.TsbShowHideSearch.Size = New System.Drawing.Size(36, 36)
        Me.TsbShowHideSearch.Text = "Show/Hide Search Table"
        '
        'KryptonToolStrip2
        '
        Me.KryptonToolStrip2.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.KryptonToolStrip2.Dock = System.Windows.Forms.DockStyle.Left
        Me.KryptonToolStrip2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.KryptonToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.KryptonToolStrip2.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.KryptonToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsbAlignToGrid, Me.TsbAutoSpace, Me.TsbCenterModel, Me.TsbOrganizeModel, Me.ToolStripSeparator6, Me.TsbShowHideGrid, Me.ToolStripSeparator1, Me.TsbSyncLog, Me.ToolStripLabel3, Me.LblFPS, Me.ToolStripLabel4, Me.LblZoom, Me.ToolStripLabel5, Me.LblTables, Me.ToolStripLabel6, Me.LblZones, Me.ToolStripLabel7, Me.LblRelations, Me.ToolStripLabel8, Me.LblFields})
        Me.KryptonToolStrip2.Location = New System.Drawing.Point(0, 40)
        Me.KryptonToolStrip2.Name = "KryptonToolStrip2"
        Me.KryptonToolStrip2.Size = New System.Drawing.Size(50, 640)
        Me.KryptonToolStrip2.TabIndex = 1
        Me.KryptonToolStrip2.Text = "KryptonToolStrip2"
        '
        'TsbAlignToGrid
        '
        Me.TsbAlignToGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbAlignToGrid.Image = My.Resources.Resources.align_to_grid
        Me.TsbAlignToGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbAlignToGrid.Name = "TsbAlignToGrid"
        Me.TsbAlignToGrid.Size = New System.Drawing.Size(51, 52)
        Me.TsbAlignToGrid.Text = "Align to Grid"
        '
        'TsbAutoSpace
        '
        Me.TsbAutoSpace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbAutoSpace.Image = My.Resources.Resources.auto_space
        Me.TsbAutoSpace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbAutoSpace.Name = "TsbAutoSpace"
        Me.TsbAutoSpace.Size = New System.Drawing.Size(51, 52)
        Me.TsbAutoSpace.Text = "Auto Space"
        '
        'TsbCenterModel
        '
        Me.TsbCenterModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbCenterModel.Image = My.Resources.Resources.center_model
        Me.TsbCenterModel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbCenterModel.Name = "TsbCenterModel"
        Me.TsbCenterModel.Size = New System.Drawing.Size(51, 52)
        Me.TsbCenterModel.Text = "Center Model"
        '
        'TsbOrganizeModel
        '
        Me.TsbOrganizeModel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbOrganizeModel.Image = My.Resources.Resources.organize_model
        Me.TsbOrganizeModel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbOrganizeModel.Name = "TsbOrganizeModel"
        Me.TsbOrganizeModel.Size = New System.Drawing.Size(51, 52)
        Me.TsbOrganizeModel.Text = "Organize Model"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(51, 6)
        '
        'TsbShowHideGrid
        '
        Me.TsbShowHideGrid.Checked = True
        Me.TsbShowHideGrid.CheckOnClick = True
        Me.TsbShowHideGrid.CheckState = System.Windows.Forms.CheckState.Checked
        Me.TsbShowHideGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbShowHideGrid.Image = My.Resources.Resources.show_grid
        Me.TsbShowHideGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbShowHideGrid.Name = "TsbShowHideGrid"
        Me.TsbShowHideGrid.Size = New System.Drawing.Size(51, 52)
        Me.TsbShowHideGrid.Text = "Show/Hide Grid"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(51, 6)
        '
        'TsbSyncLog
        '
        Me.TsbSyncLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbSyncLog.Image = My.Resources.Resources.DatabaseSyncLog
        Me.TsbSyncLog.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbSyncLog.Name = "TsbSyncLog"
        Me.TsbSyncLog.Size = New System.Drawing.Size(51, 52)
        Me.TsbSyncLog.Text = "Sync Log"
        '
        'ToolStripLabel3
        '
        Me.ToolStripLabel3.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold)
        Me.ToolStripLabel3.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel3.Name = "ToolStripLabel3"
        Me.ToolStripLabel3.Size = New System.Drawing.Size(51, 20)
        Me.ToolStripLabel3.Text = "FPS"
        '
        'LblFPS
        '
        Me.LblFPS.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFPS.ForeColor = System.Drawing.Color.White
        Me.LblFPS.Name = "LblFPS"
        Me.LblFPS.Size = New System.Drawing.Size(51, 20)
        Me.LblFPS.Text = "000"
        '
        'ToolStripLabel4
        '
        Me.ToolStripLabel4.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel4.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel4.Name = "ToolStripLabel4"
        Me.ToolStripLabel4.Size = New System.Drawing.Size(51, 20)
        Me.ToolStripLabel4.Text = "Zoom"
        '
        'LblZoom
        '
        Me.LblZoom.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblZoom.ForeColor = System.Drawing.Color.White
        Me.LblZoom.Name = "LblZoom"
        Me.LblZoom.Size = New System.Drawing.Size(51, 20)
        Me.LblZoom.Text = "000"
        '
        'ToolStripLabel5
        '
        Me.ToolStripLabel5.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel5.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel5.Name = "ToolStripLabel5"
        Me.ToolStripLabel5.Size = New System.Drawing.Size(51, 20)
        Me.ToolStripLabel5.Text = "Tables"
        '
        'LblTables
        '
        Me.LblTables.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblTables.ForeColor = System.Drawing.Color.White
        Me.LblTables.Name = "LblTables"
        Me.LblTables.Size = New System.Drawing.Size(51, 20)
        Me.LblTables.Text = "000"
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(51, 20)
        Me.ToolStripLabel6.Text = "Zones"
        '
        'LblZones
        '
        Me.LblZones.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblZones.ForeColor = System.Drawing.Color.White
        Me.LblZones.Name = "LblZones"
        Me.LblZones.Size = New System.Drawing.Size(51, 20)
        Me.LblZones.Text = "000"
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(51, 20)
        Me.ToolStripLabel7.Text = "Rels"
        '
        'LblRelations
        '
        Me.LblRelations.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblRelations.ForeColor = System.Drawing.Color.White
        Me.LblRelations.Name = "LblRelations"
        Me.LblRelations.Size = New System.Drawing.Size(51, 20)
        Me.LblRelations.Text = "000"
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(51, 20)
        Me.ToolStripLabel8.Text = "Fields"
        '
        'LblFields
        '
        Me.LblFields.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LblFields.ForeColor = System.Drawing.Color.White
        Me.LblFields.Name = "LblFields"
        Me.LblFields.Size = New System.Drawing.Size(51, 20)
        Me.LblFields.Text = "000"
        '
        'PnlCanvas
        '
        Me.PnlCanvas.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.PnlCanvas.Controls.Add(Me.LstSearch)
        Me.PnlCanvas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlCanvas.Location = New System.Drawing.Point(53, 43)
        Me.PnlCanvas.Name = "PnlCanvas"
        Me.PnlCanvas.Size = New System.Drawing.Size(1160, 634)
        Me.PnlCanvas.TabIndex = 2
        '
        'LstSearch
        '
        Me.LstSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.LstSearch.BackColor = System.Drawing.Color.Black
        Me.LstSearch.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LstSearch.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader6, Me.ColumnHeader7, Me.ColumnHeader8})
        Me.LstSearch.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstSearch.ForeColor = System.Drawing.Color.White
        Me.LstSearch.FullRowSelect = True
        Me.LstSearch.HideSelection = False
        Me.LstSearch.Location = New System.Drawing.Point(615, 3)
        Me.LstSearch.Name = "LstSearch"
        Me.LstSearch.Size = New System.Drawing.Size(542, 178)
        Me.LstSearch.TabIndex = 0
        Me.LstSearch.UseCompatibleStateImageBehavior = False
        Me.LstSearch.View = System.Windows.Forms.View.Details
        Me.LstSearch.Visible = False
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Type"
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Title"
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Source Name"
        '
        'SplitContainer2
        '
        Me.SplitContainer2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer2.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer2.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer2.Name = "SplitContainer2"
        Me.SplitContainer2.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer2.Panel1
        '
        Me.SplitContainer2.Panel1.Controls.Add(Me.PnlMinimap)
        '
        'SplitContainer2.Panel2
        '
        Me.SplitContainer2.Panel2.Controls.Add(Me.KryptonNavigator1)
        Me.SplitContainer2.Size = New System.Drawing.Size(301, 680)
        Me.SplitContainer2.SplitterDistance = 224
        Me.SplitContainer2.TabIndex = 0
        '
        'PnlMinimap
        '
        Me.PnlMinimap.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.PnlMinimap.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlMinimap.Location = New System.Drawing.Point(0, 0)
        Me.PnlMinimap.Name = "PnlMinimap"
        Me.PnlMinimap.Size = New System.Drawing.Size(301, 224)
        Me.PnlMinimap.TabIndex = 0
        '
        'KryptonNavigator1
        '
        Me.KryptonNavigator1.Bar.BarMapExtraText = Krypton.Navigator.MapKryptonPageText.None
        Me.KryptonNavigator1.Bar.BarMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.KryptonNavigator1.Bar.BarMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.KryptonNavigator1.Bar.BarMultiline = Krypton.Navigator.BarMultiline.Singleline
        Me.KryptonNavigator1.Bar.BarOrientation = Krypton.Toolkit.VisualOrientation.Bottom
        Me.KryptonNavigator1.Bar.CheckButtonStyle = Krypton.Toolkit.ButtonStyle.Standalone
        Me.KryptonNavigator1.Bar.ItemAlignment = Krypton.Toolkit.RelativePositionAlign.Near
        Me.KryptonNavigator1.Bar.ItemMaximumSize = New System.Drawing.Size(200, 200)
        Me.KryptonNavigator1.Bar.ItemMinimumSize = New System.Drawing.Size(20, 20)
        Me.KryptonNavigator1.Bar.ItemOrientation = Krypton.Toolkit.ButtonOrientation.Auto
        Me.KryptonNavigator1.Bar.ItemSizing = Krypton.Navigator.BarItemSizing.SameHeight
        Me.KryptonNavigator1.Bar.TabBorderStyle = Krypton.Toolkit.TabBorderStyle.RoundedOutsizeMedium
        Me.KryptonNavigator1.Bar.TabStyle = Krypton.Toolkit.TabStyle.HighProfile
        Me.KryptonNavigator1.Button.ButtonDisplayLogic = Krypton.Navigator.ButtonDisplayLogic.None
        Me.KryptonNavigator1.Button.CloseButtonAction = Krypton.Navigator.CloseButtonAction.RemovePageAndDispose
        Me.KryptonNavigator1.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.KryptonNavigator1.Button.ContextButtonAction = Krypton.Navigator.ContextButtonAction.SelectPage
        Me.KryptonNavigator1.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.ShowEnabled
        Me.KryptonNavigator1.Button.ContextMenuMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.KryptonNavigator1.Button.ContextMenuMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.KryptonNavigator1.Button.NextButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.KryptonNavigator1.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.ShowEnabled
        Me.KryptonNavigator1.Button.PreviousButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.KryptonNavigator1.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.ShowEnabled
        Me.KryptonNavigator1.ControlKryptonFormFeatures = False
        Me.KryptonNavigator1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonNavigator1.Location = New System.Drawing.Point(0, 0)
        Me.KryptonNavigator1.NavigatorMode = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.KryptonNavigator1.Owner = Nothing
        Me.KryptonNavigator1.PageBackStyle = CType(70, Krypton.Toolkit.PaletteBackStyle)
        Me.KryptonNavigator1.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.KryptonPage1, Me.KryptonPage2, Me.KryptonPage3})
        Me.KryptonNavigator1.PaletteMode = CType(37, Krypton.Toolkit.PaletteMode)
        Me.KryptonNavigator1.SelectedIndex = 0
        Me.KryptonNavigator1.Size = New System.Drawing.Size(301, 452)
        Me.KryptonNavigator1.TabIndex = 0
        Me.KryptonNavigator1.Text = "KryptonNavigator1"
        '
        'KryptonPage1
        '
        Me.KryptonPage1.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage1.Controls.Add(Me.LstTableList)
        Me.KryptonPage1.Controls.Add(Me.KryptonToolStrip3)
        Me.KryptonPage1.Flags = 65534
        Me.KryptonPage1.LastVisibleSet = True
        Me.KryptonPage1.MinimumSize = New System.Drawing.Size(150, 50)
        Me.KryptonPage1.Name = "KryptonPage1"
        Me.KryptonPage1.Size = New System.Drawing.Size(299, 425)
        Me.KryptonPage1.Text = "Tables"
        Me.KryptonPage1.ToolTipTitle = "Page ToolTip"
        Me.KryptonPage1.UniqueName = "4d10bd38402f4f56ba3fb0c48a4ae8cf"
        '
        'LstTableList
        '
        Me.LstTableList.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.LstTableList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstTableList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.LstTableList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstTableList.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LstTableList.ForeColor = System.Drawing.Color.White
        Me.LstTableList.FullRowSelect = True
        Me.LstTableList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstTableList.HideSelection = False
        Me.LstTableList.Location = New System.Drawing.Point(0, 39)
        Me.LstTableList.Name = "LstTableList"
        Me.LstTableList.Size = New System.Drawing.Size(299, 386)
        Me.LstTableList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LstTableList.TabIndex = 10
        Me.LstTableList.UseCompatibleStateImageBehavior = False
        Me.LstTableList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Zone"
        '
        'KryptonToolStrip3
        '
        Me.KryptonToolStrip3.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.KryptonToolStrip3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.KryptonToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.KryptonToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.KryptonToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel1, Me.ToolStripSeparator9, Me.TsbAddTable, Me.TsbRemoveTable})
        Me.KryptonToolStrip3.Location = New System.Drawing.Point(0, 0)
        Me.KryptonToolStrip3.Name = "KryptonToolStrip3"
        Me.KryptonToolStrip3.Size = New System.Drawing.Size(299, 39)
        Me.KryptonToolStrip3.TabIndex = 1
        Me.KryptonToolStrip3.Text = "KryptonToolStrip3"
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(58, 36)
        Me.ToolStripLabel1.Text = "Tables"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 39)
        '
        'TsbAddTable
        '
        Me.TsbAddTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbAddTable.Image = My.Resources.Resources.plus
        Me.TsbAddTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbAddTable.Name = "TsbAddTable"
        Me.TsbAddTable.Size = New System.Drawing.Size(36, 36)
        Me.TsbAddTable.Text = "Add Table"
        '
        'TsbRemoveTable
        '
        Me.TsbRemoveTable.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbRemoveTable.Image = My.Resources.Resources.minus
        Me.TsbRemoveTable.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbRemoveTable.Name = "TsbRemoveTable"
        Me.TsbRemoveTable.Size = New System.Drawing.Size(36, 36)
        Me.TsbRemoveTable.Text = "Remove Table(s)"
        '
        'KryptonPage2
        '
        Me.KryptonPage2.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage2.Controls.Add(Me.LstZoneList)
        Me.KryptonPage2.Controls.Add(Me.KryptonToolStrip4)
        Me.KryptonPage2.Flags = 65534
        Me.KryptonPage2.LastVisibleSet = True
        Me.KryptonPage2.MinimumSize = New System.Drawing.Size(150, 50)
        Me.KryptonPage2.Name = "KryptonPage2"
        Me.KryptonPage2.Size = New System.Drawing.Size(299, 425)
        Me.KryptonPage2.Text = "Zones"
        Me.KryptonPage2.ToolTipTitle = "Page ToolTip"
        Me.KryptonPage2.UniqueName = "02e3a79b06ed425b87a4a48f1a74e672"
        '
        'LstZoneList
        '
        Me.LstZoneList.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.LstZoneList.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstZoneList.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.LstZoneList.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstZoneList.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstZoneList.ForeColor = System.Drawing.Color.White
        Me.LstZoneList.FullRowSelect = True
        Me.LstZoneList.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstZoneList.HideSelection = False
        Me.LstZoneList.Location = New System.Drawing.Point(0, 39)
        Me.LstZoneList.Name = "LstZoneList"
        Me.LstZoneList.Size = New System.Drawing.Size(299, 386)
        Me.LstZoneList.Sorting = System.Windows.Forms.SortOrder.Ascending
        Me.LstZoneList.TabIndex = 10
        Me.LstZoneList.UseCompatibleStateImageBehavior = False
        Me.LstZoneList.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Zone"
        '
        'KryptonToolStrip4
        '
        Me.KryptonToolStrip4.BackColor = System.Drawing.Color.FromArgb(CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer), CType(CType(60, Byte), Integer))
        Me.KryptonToolStrip4.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.KryptonToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.KryptonToolStrip4.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.KryptonToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripLabel2, Me.ToolStripSeparator10, Me.TsbAddZone, Me.TsbRemoveZone})
        Me.KryptonToolStrip4.Location = New System.Drawing.Point(0, 0)
        Me.KryptonToolStrip4.Name = "KryptonToolStrip4"
        Me.KryptonToolStrip4.Size = New System.Drawing.Size(299, 39)
        Me.KryptonToolStrip4.TabIndex = 2
        Me.KryptonToolStrip4.Text = "KryptonToolStrip4"
        '
        'ToolStripLabel2
        '
        Me.ToolStripLabel2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel2.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel2.Name = "ToolStripLabel2"
        Me.ToolStripLabel2.Size = New System.Drawing.Size(56, 36)
        Me.ToolStripLabel2.Text = "Zones"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 39)
        '
        'TsbAddZone
        '
        Me.TsbAddZone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbAddZone.Image = My.Resources.Resources.plus
        Me.TsbAddZone.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbAddZone.Name = "TsbAddZone"
        Me.TsbAddZone.Size = New System.Drawing.Size(36, 36)
        Me.TsbAddZone.Text = "Add Zone"
        '
        'TsbRemoveZone
        '
        Me.TsbRemoveZone.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbRemoveZone.Image = My.Resources.Resources.minus
        Me.TsbRemoveZone.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbRemoveZone.Name = "TsbRemoveZone"
        Me.TsbRemoveZone.Size = New System.Drawing.Size(36, 36)
        Me.TsbRemoveZone.Text = "Remove Zone(s)"
        '
        'KryptonPage3
        '
        Me.KryptonPage3.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage3.Controls.Add(Me.TableLayoutPanel1)
        Me.KryptonPage3.Flags = 65534
        Me.KryptonPage3.LastVisibleSet = True
        Me.KryptonPage3.MinimumSize = New System.Drawing.Size(150, 50)
        Me.KryptonPage3.Name = "KryptonPage3"
        Me.KryptonPage3.Size = New System.Drawing.Size(299, 425)
        Me.KryptonPage3.Text = "Flow Form"
        Me.KryptonPage3.ToolTipTitle = "Page ToolTip"
        Me.KryptonPage3.UniqueName = "c5cb681dcd6e44e288679040e7390441"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TxtContainerName, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.PicColorNode, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.HsvColorPicker1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TxtNodeText, 0, 5)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 6
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 155.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(299, 425)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TxtContainerName
        '
        Me.TxtContainerName.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.TxtContainerName.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.TxtContainerName, 2)
        Me.TxtContainerName.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtContainerName.Font = New System.Drawing.Font("Consolas", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtContainerName.ForeColor = System.Drawing.Color.White
        Me.TxtContainerName.Location = New System.Drawing.Point(3, 33)
        Me.TxtContainerName.Name = "TxtContainerName"
        Me.TxtContainerName.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtContainerName.Size = New System.Drawing.Size(293, 25)
        Me.TxtContainerName.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.White
        Me.Label2.Location = New System.Drawing.Point(2, 2)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(265, 26)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Flowchart Title"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.White
        Me.Label1.Location = New System.Drawing.Point(2, 62)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(265, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Color"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.White
        Me.Label3.Location = New System.Drawing.Point(2, 247)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(265, 26)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Text"
        '
        'PicColorNode
        '
        Me.PicColorNode.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PicColorNode.Location = New System.Drawing.Point(270, 61)
        Me.PicColorNode.Margin = New System.Windows.Forms.Padding(1)
        Me.PicColorNode.Name = "PicColorNode"
        Me.PicColorNode.Size = New System.Drawing.Size(28, 28)
        Me.PicColorNode.TabIndex = 1
        Me.PicColorNode.TabStop = False
        '
        'HsvColorPicker1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.HsvColorPicker1, 2)
        Me.HsvColorPicker1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HsvColorPicker1.Location = New System.Drawing.Point(3, 93)
        Me.HsvColorPicker1.MinimumSize = New System.Drawing.Size(150, 150)
        Me.HsvColorPicker1.Name = "HsvColorPicker1"
        Me.HsvColorPicker1.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.HsvColorPicker1.Size = New System.Drawing.Size(293, 150)
        Me.HsvColorPicker1.TabIndex = 2
        '
        'TxtNodeText
        '
        Me.TxtNodeText.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.TxtNodeText.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TableLayoutPanel1.SetColumnSpan(Me.TxtNodeText, 2)
        Me.TxtNodeText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtNodeText.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtNodeText.ForeColor = System.Drawing.Color.White
        Me.TxtNodeText.Location = New System.Drawing.Point(3, 278)
        Me.TxtNodeText.Multiline = True
        Me.TxtNodeText.Name = "TxtNodeText"
        Me.TxtNodeText.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TxtNodeText.Size = New System.Drawing.Size(293, 144)
        Me.TxtNodeText.TabIndex = 3
        '
        'SplitLog
        '
        Me.SplitLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitLog.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitLog.Location = New System.Drawing.Point(0, 0)
        Me.SplitLog.Name = "SplitLog"
        Me.SplitLog.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitLog.Panel1
        '
        Me.SplitLog.Panel1.Controls.Add(Me.SplitContainer1)
        '
        'SplitLog.Panel2
        '
        Me.SplitLog.Panel2.Controls.Add(Me.LstLog)
        Me.SplitLog.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.SplitLog.Size = New System.Drawing.Size(1521, 797)
        Me.SplitLog.SplitterDistance = 680
        Me.SplitLog.TabIndex = 4
        '
        'LstLog
        '
        Me.LstLog.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.LstLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstLog.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.LstLog.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstLog.ForeColor = System.Drawing.Color.White
        Me.LstLog.FullRowSelect = True
        Me.LstLog.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.None
        Me.LstLog.HideSelection = False
        Me.LstLog.Location = New System.Drawing.Point(3, 3)
        Me.LstLog.Name = "LstLog"
        Me.LstLog.Size = New System.Drawing.Size(1515, 107)
        Me.LstLog.TabIndex = 4
        Me.LstLog.UseCompatibleStateImageBehavior = False
        Me.LstLog.View = System.Windows.Forms.View.Details
        Me.LstLog.Visible = False
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "#"
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "DateTime"
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Message"
        '
        'MainControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.Controls.Add(Me.SplitLog)
        Me.Name = "MainControl"
        Me.Size = New System.Drawing.Size(1521, 797)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TlpMainGrid.ResumeLayout(False)
        Me.TlpMainGrid.PerformLayout()
        Me.KryptonToolStrip1.ResumeLayout(False)
        Me.KryptonToolStrip1.PerformLayout()
        Me.KryptonToolStrip2.ResumeLayout(False)
        Me.KryptonToolStrip2.PerformLayout()
        Me.PnlCanvas.ResumeLayout(False)
        Me.SplitContainer2.Panel1.ResumeLayout(False)
        Me.SplitContainer2.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer2.ResumeLayout(False)
        CType(Me.KryptonNavigator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonNavigator1.ResumeLayout(False)
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage1.ResumeLayout(False)
        Me.KryptonPage1.PerformLayout()
        Me.KryptonToolStrip3.ResumeLayout(False)
        Me.KryptonToolStrip3.PerformLayout()
        CType(Me.KryptonPage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage2.ResumeLayout(False)
        Me.KryptonPage2.PerformLayout()
        Me.KryptonToolStrip4.ResumeLayout(False)
        Me.KryptonToolStrip4.PerformLayout()
        CType(Me.KryptonPage3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.PicColorNode, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitLog.Panel1.ResumeLayout(False)
        Me.SplitLog.Panel2.ResumeLayout(False)
        CType(Me.SplitLog, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitLog.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
