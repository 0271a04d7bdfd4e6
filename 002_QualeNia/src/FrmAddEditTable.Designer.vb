Partial Class FrmAddEditTable
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.KryptonNavigator1 = New Krypton.Navigator.KryptonNavigator()
        Me.KryptonPage2 = New Krypton.Navigator.KryptonPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.CbColumnCellEditor = New System.Windows.Forms.TextBox()
        Me.TxtColumnsCellEditor = New System.Windows.Forms.TextBox()
        Me.LvColumns = New ListViewEx.ListViewEx()
        Me.ChIcon = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChColumnName = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChDataType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChLength = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChNotNull = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChAutoIncrement = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChPK = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChFlags = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChDefaultValue = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChComments = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip3 = New System.Windows.Forms.ToolStrip()
        Me.TsbIndexAdd = New System.Windows.Forms.ToolStripButton()
        Me.TsbIndexRemove = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbIndexClearAll = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbResizeColumnsIndex = New System.Windows.Forms.ToolStripButton()
        Me.LstIndexColumns = New System.Windows.Forms.ListBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.CbIndexTypeCellEditor = New System.Windows.Forms.ComboBox()
        Me.TxtIndexesCellEditor = New System.Windows.Forms.TextBox()
        Me.LvIndexes = New ListViewEx.ListViewEx()
        Me.ChIndexIcon = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChIndex = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ChIndexType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToolStrip4 = New System.Windows.Forms.ToolStrip()
        Me.TsbColumnsAdd = New System.Windows.Forms.ToolStripButton()
        Me.TsbColumsRemove = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbUp = New System.Windows.Forms.ToolStripButton()
        Me.TsbDown = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbResizeColumns = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbToggleIndexes = New System.Windows.Forms.ToolStripButton()
        Me.KryptonPage3 = New Krypton.Navigator.KryptonPage()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.TsbStandardInsertAdd = New System.Windows.Forms.ToolStripButton()
        Me.TsbStandardInsertRemove = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbStandardInsertClear = New System.Windows.Forms.ToolStripButton()
        Me.TxtStandardInsertCellEditor = New System.Windows.Forms.TextBox()
        Me.LvStandardInsert = New ListViewEx.ListViewEx()
        Me.KryptonPage4 = New Krypton.Navigator.KryptonPage()
        Me.TxtComments = New System.Windows.Forms.TextBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TsbCloseWithoutSaving = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator17 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel8 = New System.Windows.Forms.ToolStripLabel()
        Me.TxtIncrement = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator20 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel9 = New System.Windows.Forms.ToolStripLabel()
        Me.CbCharSet = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator21 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel10 = New System.Windows.Forms.ToolStripLabel()
        Me.CbCollation = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStrip5 = New System.Windows.Forms.ToolStrip()
        Me.TsbSaveAndClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripDropDownButton1 = New System.Windows.Forms.ToolStripDropDownButton()
        Me.EntitiesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EntityUsedPagesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.ParentMenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ChildMenuToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.SecurityProfileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SecurityRulesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator16 = New System.Windows.Forms.ToolStripSeparator()
        Me.GenericLogToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator18 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel6 = New System.Windows.Forms.ToolStripLabel()
        Me.TxtTableName = New System.Windows.Forms.ToolStripTextBox()
        Me.ToolStripSeparator19 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel7 = New System.Windows.Forms.ToolStripLabel()
        Me.CbTableType = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.TsbResizeColumnsStandardInsert = New System.Windows.Forms.ToolStripButton()
        Me.WindowHeaderDarkMode1 = New QualeNia.WindowHeaderDarkMode(Me.components)
        CType(Me.KryptonNavigator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonNavigator1.SuspendLayout()
        CType(Me.KryptonPage2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.ToolStrip3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.ToolStrip4.SuspendLayout()
        CType(Me.KryptonPage3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        CType(Me.KryptonPage4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage4.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.ToolStrip5.SuspendLayout()
        Me.SuspendLayout()
        '
        'KryptonNavigator1
        '
        Me.KryptonNavigator1.AllowPageReorder = False
        Me.KryptonNavigator1.Bar.BarMapExtraText = Krypton.Navigator.MapKryptonPageText.None
        Me.KryptonNavigator1.Bar.BarMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.KryptonNavigator1.Bar.BarMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.KryptonNavigator1.Bar.BarMinimumHeight = 25
        Me.KryptonNavigator1.Bar.BarMultiline = Krypton.Navigator.BarMultiline.Singleline
        Me.KryptonNavigator1.Bar.BarOrientation = Krypton.Toolkit.VisualOrientation.Left
        Me.KryptonNavigator1.Bar.CheckButtonStyle = Krypton.Toolkit.ButtonStyle.Standalone
        Me.KryptonNavigator1.Bar.ItemAlignment = Krypton.Toolkit.RelativePositionAlign.Near
        Me.KryptonNavigator1.Bar.ItemMaximumSize = New System.Drawing.Size(200, 200)
        Me.KryptonNavigator1.Bar.ItemMinimumSize = New System.Drawing.Size(80, 20)
        Me.KryptonNavigator1.Bar.ItemOrientation = Krypton.Toolkit.ButtonOrientation.FixedTop
        Me.KryptonNavigator1.Bar.ItemSizing = Krypton.Navigator.BarItemSizing.SameHeight
        Me.KryptonNavigator1.Bar.TabBorderStyle = Krypton.Toolkit.TabBorderStyle.RoundedOutsizeMedium
        Me.KryptonNavigator1.Bar.TabStyle = Krypton.Toolkit.TabStyle.HighProfile
        Me.KryptonNavigator1.Button.ButtonDisplayLogic = Krypton.Navigator.ButtonDisplayLogic.None
        Me.KryptonNavigator1.Button.CloseButtonAction = Krypton.Navigator.CloseButtonAction.None
        Me.KryptonNavigator1.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Hide
        Me.KryptonNavigator1.Button.ContextButtonAction = Krypton.Navigator.ContextButtonAction.SelectPage
        Me.KryptonNavigator1.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.KryptonNavigator1.Button.ContextMenuMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.KryptonNavigator1.Button.ContextMenuMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.KryptonNavigator1.Button.NextButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.KryptonNavigator1.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.KryptonNavigator1.Button.PreviousButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.KryptonNavigator1.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.KryptonNavigator1.ControlKryptonFormFeatures = False
        Me.KryptonNavigator1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.KryptonNavigator1.Location = New System.Drawing.Point(0, 78)
        Me.KryptonNavigator1.Margin = New System.Windows.Forms.Padding(0)
        Me.KryptonNavigator1.NavigatorMode = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.KryptonNavigator1.Owner = Nothing
        Me.KryptonNavigator1.PageBackStyle = CType(70, Krypton.Toolkit.PaletteBackStyle)
        Me.KryptonNavigator1.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.KryptonPage2, Me.KryptonPage3, Me.KryptonPage4})
        Me.KryptonNavigator1.PaletteMode = CType(37, Krypton.Toolkit.PaletteMode)
        Me.KryptonNavigator1.SelectedIndex = 0
        Me.KryptonNavigator1.Size = New System.Drawing.Size(1104, 633)
        Me.KryptonNavigator1.TabIndex = 0
        Me.KryptonNavigator1.Text = "KryptonNavigator1"
        '
        'KryptonPage2
        '
        Me.KryptonPage2.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage2.Controls.Add(Me.SplitContainer1)
        Me.KryptonPage2.Controls.Add(Me.ToolStrip4)
        Me.KryptonPage2.Flags = 65534
        Me.KryptonPage2.LastVisibleSet = True
        Me.KryptonPage2.MinimumSize = New System.Drawing.Size(150, 50)
        Me.KryptonPage2.Name = "KryptonPage2"
        Me.KryptonPage2.Size = New System.Drawing.Size(1022, 631)
        Me.KryptonPage2.Text = "Table"
        Me.KryptonPage2.ToolTipTitle = "Page ToolTip"
        Me.KryptonPage2.UniqueName = "9686bd1eb7a84482b2e956996aa71aeb"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel2
        Me.SplitContainer1.IsSplitterFixed = True
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.CbColumnCellEditor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.TxtColumnsCellEditor)
        Me.SplitContainer1.Panel1.Controls.Add(Me.LvColumns)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel4)
        Me.SplitContainer1.Size = New System.Drawing.Size(985, 631)
        Me.SplitContainer1.SplitterDistance = 440
        Me.SplitContainer1.TabIndex = 6
        '
        'CbColumnCellEditor
        '
        Me.CbColumnCellEditor.AcceptsReturn = True
        Me.CbColumnCellEditor.AutoCompleteCustomSource.AddRange(New String() {"BIGINT", "BINARY", "BIT", "BLOB", "BOOLEAN", "CHAR", "DATE", "DATETIME", "DECIMAL(9,2)", "DOUBLE", "ENUM", "FLOAT", "INT", "JSON", "LONGBLOB", "LONGTEXT", "MEDIUMBLOB", "MEDIUMINT", "MEDIUMTEXT", "SET", "SMALLINT", "TEXT", "TIME", "TIMESTAMP", "TINYBLOB", "TINYINT", "TINYTEXT", "VARBINARY", "VARCHAR", "YEAR"})
        Me.CbColumnCellEditor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CbColumnCellEditor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.CbColumnCellEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.CbColumnCellEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.CbColumnCellEditor.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CbColumnCellEditor.ForeColor = System.Drawing.Color.White
        Me.CbColumnCellEditor.Location = New System.Drawing.Point(401, 115)
        Me.CbColumnCellEditor.Name = "CbColumnCellEditor"
        Me.CbColumnCellEditor.Size = New System.Drawing.Size(100, 22)
        Me.CbColumnCellEditor.TabIndex = 5
        Me.CbColumnCellEditor.Visible = False
        '
        'TxtColumnsCellEditor
        '
        Me.TxtColumnsCellEditor.AcceptsReturn = True
        Me.TxtColumnsCellEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtColumnsCellEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtColumnsCellEditor.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TxtColumnsCellEditor.ForeColor = System.Drawing.Color.White
        Me.TxtColumnsCellEditor.Location = New System.Drawing.Point(242, 115)
        Me.TxtColumnsCellEditor.Name = "TxtColumnsCellEditor"
        Me.TxtColumnsCellEditor.Size = New System.Drawing.Size(100, 22)
        Me.TxtColumnsCellEditor.TabIndex = 2
        Me.TxtColumnsCellEditor.Visible = False
        '
        'LvColumns
        '
        Me.LvColumns.AllowColumnReorder = True
        Me.LvColumns.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.LvColumns.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LvColumns.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ChIcon, Me.ChColumnName, Me.ChDataType, Me.ChLength, Me.ChNotNull, Me.ChAutoIncrement, Me.ChPK, Me.ChFlags, Me.ChDefaultValue, Me.ChComments})
        Me.LvColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LvColumns.DoubleClickActivation = False
        Me.LvColumns.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LvColumns.ForeColor = System.Drawing.Color.White
        Me.LvColumns.FullRowSelect = True
        Me.LvColumns.HideSelection = False
        Me.LvColumns.Location = New System.Drawing.Point(0, 0)
        Me.LvColumns.Margin = New System.Windows.Forms.Padding(0)
        Me.LvColumns.Name = "LvColumns"
        Me.LvColumns.Size = New System.Drawing.Size(985, 440)
        Me.LvColumns.TabIndex = 1
        Me.LvColumns.UseCompatibleStateImageBehavior = False
        Me.LvColumns.View = System.Windows.Forms.View.Details
        '
        'ChIcon
        '
        Me.ChIcon.Text = ""
        Me.ChIcon.Width = 32
        '
        'ChColumnName
        '
        Me.ChColumnName.Text = "Column Name"
        Me.ChColumnName.Width = 115
        '
        'ChDataType
        '
        Me.ChDataType.Text = "Data Type"
        Me.ChDataType.Width = 86
        '
        'ChLength
        '
        Me.ChLength.Text = "Length"
        Me.ChLength.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ChLength.Width = 65
        '
        'ChNotNull
        '
        Me.ChNotNull.Text = "NN"
        Me.ChNotNull.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ChNotNull.Width = 45
        '
        'ChAutoIncrement
        '
        Me.ChAutoIncrement.Text = "AI"
        Me.ChAutoIncrement.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ChAutoIncrement.Width = 45
        '
        'ChPK
        '
        Me.ChPK.Text = "PK"
        Me.ChPK.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ChPK.Width = 45
        '
        'ChFlags
        '
        Me.ChFlags.Text = "Flags"
        Me.ChFlags.Width = 52
        '
        'ChDefaultValue
        '
        Me.ChDefaultValue.Text = "Default Value"
        Me.ChDefaultValue.Width = 110
        '
        'ChComments
        '
        Me.ChComments.Text = "Comments"
        Me.ChComments.Width = 133
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 444.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.ToolStrip3, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.LstIndexColumns, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Panel3, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 187.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(985, 187)
        Me.TableLayoutPanel4.TabIndex = 1
        '
        'ToolStrip3
        '
        Me.ToolStrip3.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.ToolStrip3.Dock = System.Windows.Forms.DockStyle.Right
        Me.ToolStrip3.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStrip3.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip3.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip3.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsbIndexAdd, Me.TsbIndexRemove, Me.ToolStripSeparator4, Me.TsbIndexClearAll, Me.ToolStripSeparator1, Me.TsbResizeColumnsIndex})
        Me.ToolStrip3.Location = New System.Drawing.Point(504, 2)
        Me.ToolStrip3.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.ToolStrip3.Name = "ToolStrip3"
        Me.ToolStrip3.Size = New System.Drawing.Size(37, 185)
        Me.ToolStrip3.TabIndex = 2
        Me.ToolStrip3.Text = "ToolStrip3"
        '
        'TsbIndexAdd
        '
        Me.TsbIndexAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbIndexAdd.Image = My.Resources.Resources.plus
        Me.TsbIndexAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbIndexAdd.Name = "TsbIndexAdd"
        Me.TsbIndexAdd.Size = New System.Drawing.Size(34, 36)
        Me.TsbIndexAdd.Text = "Add Index"
        '
        'TsbIndexRemove
        '
        Me.TsbIndexRemove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbIndexRemove.Image = My.Resources.Resources.minus
        Me.TsbIndexRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbIndexRemove.Name = "TsbIndexRemove"
        Me.TsbIndexRemove.Size = New System.Drawing.Size(34, 36)
        Me.TsbIndexRemove.Text = "Remove Index(es)"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(34, 6)
        '
        'TsbIndexClearAll
        '
        Me.TsbIndexClearAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbIndexClearAll.Image = My.Resources.Resources.trash
        Me.TsbIndexClearAll.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbIndexClearAll.Name = "TsbIndexClearAll"
        Me.TsbIndexClearAll.Size = New System.Drawing.Size(34, 36)
        Me.TsbIndexClearAll.Text = "Delete All Indexes"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(34, 6)
        '
        'TsbResizeColumnsIndex
        '
        Me.TsbResizeColumnsIndex.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbResizeColumnsIndex.Image = My.Resources.Resources.column_resize
        Me.TsbResizeColumnsIndex.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbResizeColumnsIndex.Name = "TsbResizeColumnsIndex"
        Me.TsbResizeColumnsIndex.Size = New System.Drawing.Size(34, 36)
        Me.TsbResizeColumnsIndex.Text = "Resize Columns"
        '
        'LstIndexColumns
        '
        Me.LstIndexColumns.AllowDrop = True
        Me.LstIndexColumns.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.LstIndexColumns.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LstIndexColumns.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LstIndexColumns.Font = New System.Drawing.Font("Consolas", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LstIndexColumns.ForeColor = System.Drawing.Color.White
        Me.LstIndexColumns.FormattingEnabled = True
        Me.LstIndexColumns.IntegralHeight = False
        Me.LstIndexColumns.ItemHeight = 19
        Me.LstIndexColumns.Location = New System.Drawing.Point(541, 2)
        Me.LstIndexColumns.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.LstIndexColumns.Name = "LstIndexColumns"
        Me.LstIndexColumns.Size = New System.Drawing.Size(444, 185)
        Me.LstIndexColumns.TabIndex = 1
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.CbIndexTypeCellEditor)
        Me.Panel3.Controls.Add(Me.TxtIndexesCellEditor)
        Me.Panel3.Controls.Add(Me.LvIndexes)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(501, 187)
        Me.Panel3.TabIndex = 3
        '
        'CbIndexTypeCellEditor
        '
        Me.CbIndexTypeCellEditor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.CbIndexTypeCellEditor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.CbIndexTypeCellEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.CbIndexTypeCellEditor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CbIndexTypeCellEditor.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.CbIndexTypeCellEditor.ForeColor = System.Drawing.Color.White
        Me.CbIndexTypeCellEditor.FormattingEnabled = True
        Me.CbIndexTypeCellEditor.Items.AddRange(New Object() {"PRIMARY", "UNIQUE", "INDEX", "FULLTEXT", "SPATIAL"})
        Me.CbIndexTypeCellEditor.Location = New System.Drawing.Point(279, 72)
        Me.CbIndexTypeCellEditor.Name = "CbIndexTypeCellEditor"
        Me.CbIndexTypeCellEditor.Size = New System.Drawing.Size(121, 29)
        Me.CbIndexTypeCellEditor.TabIndex = 7
        Me.CbIndexTypeCellEditor.Visible = False
        '
        'TxtIndexesCellEditor
        '
        Me.TxtIndexesCellEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtIndexesCellEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtIndexesCellEditor.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TxtIndexesCellEditor.ForeColor = System.Drawing.Color.White
        Me.TxtIndexesCellEditor.Location = New System.Drawing.Point(144, 74)
        Me.TxtIndexesCellEditor.Name = "TxtIndexesCellEditor"
        Me.TxtIndexesCellEditor.Size = New System.Drawing.Size(100, 22)
        Me.TxtIndexesCellEditor.TabIndex = 6
        Me.TxtIndexesCellEditor.Visible = False
        '
        'LvIndexes
        '
        Me.LvIndexes.AllowColumnReorder = True
        Me.LvIndexes.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.LvIndexes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LvIndexes.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ChIndexIcon, Me.ChIndex, Me.ChIndexType})
        Me.LvIndexes.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LvIndexes.DoubleClickActivation = False
        Me.LvIndexes.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LvIndexes.ForeColor = System.Drawing.Color.White
        Me.LvIndexes.FullRowSelect = True
        Me.LvIndexes.HideSelection = False
        Me.LvIndexes.Location = New System.Drawing.Point(0, 0)
        Me.LvIndexes.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.LvIndexes.Name = "LvIndexes"
        Me.LvIndexes.Size = New System.Drawing.Size(501, 187)
        Me.LvIndexes.TabIndex = 0
        Me.LvIndexes.UseCompatibleStateImageBehavior = False
        Me.LvIndexes.View = System.Windows.Forms.View.Details
        '
        'ChIndexIcon
        '
        Me.ChIndexIcon.Text = ""
        '
        'ChIndex
        '
        Me.ChIndex.Text = "Index"
        '
        'ChIndexType
        '
        Me.ChIndexType.Text = "Index Type"
        Me.ChIndexType.Width = 143
        '
        'ToolStrip4
        '
        Me.ToolStrip4.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.ToolStrip4.Dock = System.Windows.Forms.DockStyle.Right
        Me.ToolStrip4.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStrip4.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip4.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip4.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsbColumnsAdd, Me.TsbColumsRemove, Me.ToolStripSeparator5, Me.TsbUp, Me.TsbDown, Me.ToolStripSeparator6, Me.TsbResizeColumns, Me.ToolStripSeparator2, Me.TsbToggleIndexes})
        Me.ToolStrip4.Location = New System.Drawing.Point(985, 0)
        Me.ToolStrip4.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.ToolStrip4.Name = "ToolStrip4"
        Me.ToolStrip4.Size = New System.Drawing.Size(37, 631)
        Me.ToolStrip4.TabIndex = 4
        Me.ToolStrip4.Text = "ToolStrip4"
        '
        'TsbColumnsAdd
        '
        Me.TsbColumnsAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbColumnsAdd.Image = My.Resources.Resources.plus
        Me.TsbColumnsAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbColumnsAdd.Name = "TsbColumnsAdd"
        Me.TsbColumnsAdd.Size = New System.Drawing.Size(34, 36)
        Me.TsbColumnsAdd.Text = "Add Column"
        '
        'TsbColumsRemove
        '
        Me.TsbColumsRemove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbColumsRemove.Image = My.Resources.Resources.minus
        Me.TsbColumsRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbColumsRemove.Name = "TsbColumsRemove"
        Me.TsbColumsRemove.Size = New System.Drawing.Size(34, 36)
        Me.TsbColumsRemove.Text = "Remove Column(s)"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(34, 6)
        '
        'TsbUp
        '
        Me.TsbUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbUp.Image = My.Resources.Resources.UP
        Me.TsbUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbUp.Name = "TsbUp"
        Me.TsbUp.Size = New System.Drawing.Size(34, 36)
        Me.TsbUp.Text = "Move Up"
        '
        'TsbDown
        '
        Me.TsbDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbDown.Image = My.Resources.Resources.DOWN
        Me.TsbDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbDown.Name = "TsbDown"
        Me.TsbDown.Size = New System.Drawing.Size(34, 36)
        Me.TsbDown.Text = "Move Down"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(34, 6)
        '
        'TsbResizeColumns
        '
        Me.TsbResizeColumns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbResizeColumns.Image = My.Resources.Resources.column_resize
        Me.TsbResizeColumns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbResizeColumns.Name = "TsbResizeColumns"
        Me.TsbResizeColumns.Size = New System.Drawing.Size(34, 36)
        Me.TsbResizeColumns.Text = "Autosize Columns"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(34, 6)
        '
        'TsbToggleIndexes
        '
        Me.TsbToggleIndexes.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbToggleIndexes.Image = My.Resources.Resources.relation
        Me.TsbToggleIndexes.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbToggleIndexes.Name = "TsbToggleIndexes"
        Me.TsbToggleIndexes.Size = New System.Drawing.Size(34, 36)
        Me.TsbToggleIndexes.Text = "Indexes"
        '
        'KryptonPage3
        '
        Me.KryptonPage3.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage3.Controls.Add(Me.ToolStrip2)
        Me.KryptonPage3.Controls.Add(Me.TxtStandardInsertCellEditor)
        Me.KryptonPage3.Controls.Add(Me.LvStandardInsert)
        Me.KryptonPage3.Flags = 65534
        Me.KryptonPage3.LastVisibleSet = True
        Me.KryptonPage3.MinimumSize = New System.Drawing.Size(150, 50)
        Me.KryptonPage3.Name = "KryptonPage3"
        Me.KryptonPage3.Size = New System.Drawing.Size(1022, 631)
        Me.KryptonPage3.Text = "Data"
        Me.KryptonPage3.ToolTipTitle = "Page ToolTip"
        Me.KryptonPage3.UniqueName = "02e6d294b0be48e78fd45ed057d39df8"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.ToolStrip2.Dock = System.Windows.Forms.DockStyle.Right
        Me.ToolStrip2.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStrip2.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip2.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsbStandardInsertAdd, Me.TsbStandardInsertRemove, Me.ToolStripSeparator3, Me.TsbStandardInsertClear, Me.ToolStripSeparator7, Me.TsbResizeColumnsStandardInsert})
        Me.ToolStrip2.Location = New System.Drawing.Point(985, 0)
        Me.ToolStrip2.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(37, 631)
        Me.ToolStrip2.TabIndex = 9
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'TsbStandardInsertAdd
        '
        Me.TsbStandardInsertAdd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbStandardInsertAdd.Image = My.Resources.Resources.plus
        Me.TsbStandardInsertAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbStandardInsertAdd.Name = "TsbStandardInsertAdd"
        Me.TsbStandardInsertAdd.Size = New System.Drawing.Size(34, 36)
        Me.TsbStandardInsertAdd.Text = "Add Row"
        '
        'TsbStandardInsertRemove
        '
        Me.TsbStandardInsertRemove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbStandardInsertRemove.Image = My.Resources.Resources.minus
        Me.TsbStandardInsertRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbStandardInsertRemove.Name = "TsbStandardInsertRemove"
        Me.TsbStandardInsertRemove.Size = New System.Drawing.Size(34, 36)
        Me.TsbStandardInsertRemove.Text = "Delete Row(s)"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(34, 6)
        '
        'TsbStandardInsertClear
        '
        Me.TsbStandardInsertClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbStandardInsertClear.Image = My.Resources.Resources.trash
        Me.TsbStandardInsertClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbStandardInsertClear.Name = "TsbStandardInsertClear"
        Me.TsbStandardInsertClear.Size = New System.Drawing.Size(34, 36)
        Me.TsbStandardInsertClear.Text = "Delete All Rows"
        '
        'TxtStandardInsertCellEditor
        '
        Me.TxtStandardInsertCellEditor.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtStandardInsertCellEditor.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtStandardInsertCellEditor.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.TxtStandardInsertCellEditor.ForeColor = System.Drawing.Color.White
        Me.TxtStandardInsertCellEditor.Location = New System.Drawing.Point(168, 41)
        Me.TxtStandardInsertCellEditor.Name = "TxtStandardInsertCellEditor"
        Me.TxtStandardInsertCellEditor.Size = New System.Drawing.Size(100, 22)
        Me.TxtStandardInsertCellEditor.TabIndex = 10
        Me.TxtStandardInsertCellEditor.Visible = False
        '
        'LvStandardInsert
        '
        Me.LvStandardInsert.AllowColumnReorder = True
        Me.LvStandardInsert.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.LvStandardInsert.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.LvStandardInsert.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LvStandardInsert.DoubleClickActivation = False
        Me.LvStandardInsert.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold)
        Me.LvStandardInsert.ForeColor = System.Drawing.Color.White
        Me.LvStandardInsert.FullRowSelect = True
        Me.LvStandardInsert.HideSelection = False
        Me.LvStandardInsert.Location = New System.Drawing.Point(0, 0)
        Me.LvStandardInsert.Margin = New System.Windows.Forms.Padding(0, 2, 0, 0)
        Me.LvStandardInsert.Name = "LvStandardInsert"
        Me.LvStandardInsert.Size = New System.Drawing.Size(1022, 631)
        Me.LvStandardInsert.TabIndex = 8
        Me.LvStandardInsert.UseCompatibleStateImageBehavior = False
        Me.LvStandardInsert.View = System.Windows.Forms.View.Details
        '
        'KryptonPage4
        '
        Me.KryptonPage4.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage4.Controls.Add(Me.TxtComments)
        Me.KryptonPage4.Flags = 65534
        Me.KryptonPage4.LastVisibleSet = True
        Me.KryptonPage4.Margin = New System.Windows.Forms.Padding(0)
        Me.KryptonPage4.MinimumSize = New System.Drawing.Size(150, 50)
        Me.KryptonPage4.Name = "KryptonPage4"
        Me.KryptonPage4.Size = New System.Drawing.Size(1022, 631)
        Me.KryptonPage4.Text = "Comments"
        Me.KryptonPage4.ToolTipTitle = "Page ToolTip"
        Me.KryptonPage4.UniqueName = "50c4df7bf71f4e408168a872dc7b7810"
        '
        'TxtComments
        '
        Me.TxtComments.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.TxtComments.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TxtComments.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TxtComments.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtComments.ForeColor = System.Drawing.Color.White
        Me.TxtComments.Location = New System.Drawing.Point(0, 0)
        Me.TxtComments.Multiline = True
        Me.TxtComments.Name = "TxtComments"
        Me.TxtComments.Size = New System.Drawing.Size(1022, 631)
        Me.TxtComments.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsbCloseWithoutSaving, Me.ToolStripSeparator17, Me.ToolStripLabel8, Me.TxtIncrement, Me.ToolStripSeparator20, Me.ToolStripLabel9, Me.CbCharSet, Me.ToolStripSeparator21, Me.ToolStripLabel10, Me.CbCollation})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 39)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1104, 39)
        Me.ToolStrip1.TabIndex = 4
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'TsbCloseWithoutSaving
        '
        Me.TsbCloseWithoutSaving.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbCloseWithoutSaving.Image = My.Resources.Resources.times
        Me.TsbCloseWithoutSaving.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbCloseWithoutSaving.Name = "TsbCloseWithoutSaving"
        Me.TsbCloseWithoutSaving.Size = New System.Drawing.Size(36, 36)
        Me.TsbCloseWithoutSaving.Text = "Close Without Saving"
        '
        'ToolStripSeparator17
        '
        Me.ToolStripSeparator17.Name = "ToolStripSeparator17"
        Me.ToolStripSeparator17.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel8
        '
        Me.ToolStripLabel8.AutoSize = False
        Me.ToolStripLabel8.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel8.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel8.Name = "ToolStripLabel8"
        Me.ToolStripLabel8.Size = New System.Drawing.Size(50, 36)
        Me.ToolStripLabel8.Text = "AI"
        '
        'TxtIncrement
        '
        Me.TxtIncrement.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.TxtIncrement.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtIncrement.ForeColor = System.Drawing.Color.White
        Me.TxtIncrement.Name = "TxtIncrement"
        Me.TxtIncrement.Size = New System.Drawing.Size(83, 39)
        Me.TxtIncrement.Text = "1"
        '
        'ToolStripSeparator20
        '
        Me.ToolStripSeparator20.Name = "ToolStripSeparator20"
        Me.ToolStripSeparator20.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel9
        '
        Me.ToolStripLabel9.AutoSize = False
        Me.ToolStripLabel9.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel9.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel9.Name = "ToolStripLabel9"
        Me.ToolStripLabel9.Size = New System.Drawing.Size(100, 36)
        Me.ToolStripLabel9.Text = "CharSet"
        Me.ToolStripLabel9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CbCharSet
        '
        Me.CbCharSet.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.CbCharSet.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.CbCharSet.ForeColor = System.Drawing.Color.White
        Me.CbCharSet.Items.AddRange(New Object() {"armscii8", "ascii", "big5", "binary", "cp1250", "cp1251", "cp1256", "cp1257", "cp850", "cp852", "cp866", "cp932", "dec8", "eucjpms", "euckr", "gb18030", "gb2312", "gbk", "geostd8", "greek", "hebrew", "hp8", "keybcs2", "koi8r", "koi8u", "latin1", "latin2", "latin5", "latin7", "macce", "macroman", "sjis", "swe7", "tis620", "ucs2", "ujis", "utf16", "utf16le", "utf32", "utf8", "utf8mb3", "utf8mb4"})
        Me.CbCharSet.Name = "CbCharSet"
        Me.CbCharSet.Size = New System.Drawing.Size(200, 39)
        Me.CbCharSet.Text = "utf8mb4"
        '
        'ToolStripSeparator21
        '
        Me.ToolStripSeparator21.Name = "ToolStripSeparator21"
        Me.ToolStripSeparator21.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel10
        '
        Me.ToolStripLabel10.AutoSize = False
        Me.ToolStripLabel10.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel10.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel10.Name = "ToolStripLabel10"
        Me.ToolStripLabel10.Size = New System.Drawing.Size(100, 36)
        Me.ToolStripLabel10.Text = "Collation"
        Me.ToolStripLabel10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CbCollation
        '
        Me.CbCollation.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.CbCollation.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.CbCollation.ForeColor = System.Drawing.Color.White
        Me.CbCollation.Name = "CbCollation"
        Me.CbCollation.Size = New System.Drawing.Size(200, 39)
        Me.CbCollation.Text = "utf8_general_ci"
        '
        'ToolStrip5
        '
        Me.ToolStrip5.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStrip5.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip5.ImageScalingSize = New System.Drawing.Size(32, 32)
        Me.ToolStrip5.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsbSaveAndClose, Me.ToolStripSeparator13, Me.ToolStripDropDownButton1, Me.ToolStripSeparator18, Me.ToolStripLabel6, Me.TxtTableName, Me.ToolStripSeparator19, Me.ToolStripLabel7, Me.CbTableType})
        Me.ToolStrip5.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip5.Name = "ToolStrip5"
        Me.ToolStrip5.Size = New System.Drawing.Size(1104, 39)
        Me.ToolStrip5.TabIndex = 5
        Me.ToolStrip5.Text = "ToolStrip5"
        '
        'TsbSaveAndClose
        '
        Me.TsbSaveAndClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbSaveAndClose.Image = My.Resources.Resources.save
        Me.TsbSaveAndClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbSaveAndClose.Name = "TsbSaveAndClose"
        Me.TsbSaveAndClose.Size = New System.Drawing.Size(36, 36)
        Me.TsbSaveAndClose.Text = "Save And Close"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripDropDownButton1
        '
        Me.ToolStripDropDownButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripDropDownButton1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.EntitiesToolStripMenuItem, Me.EntityUsedPagesToolStripMenuItem, Me.ToolStripSeparator14, Me.ParentMenuToolStripMenuItem, Me.ChildMenuToolStripMenuItem, Me.ToolStripSeparator15, Me.SecurityProfileToolStripMenuItem, Me.SecurityRulesToolStripMenuItem, Me.ToolStripSeparator16, Me.GenericLogToolStripMenuItem})
        Me.ToolStripDropDownButton1.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripDropDownButton1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripDropDownButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripDropDownButton1.Name = "ToolStripDropDownButton1"
        Me.ToolStripDropDownButton1.Size = New System.Drawing.Size(135, 36)
        Me.ToolStripDropDownButton1.Text = "Table Templates"
        '
        'EntitiesToolStripMenuItem
        '
        Me.EntitiesToolStripMenuItem.Name = "EntitiesToolStripMenuItem"
        Me.EntitiesToolStripMenuItem.Size = New System.Drawing.Size(203, 24)
        Me.EntitiesToolStripMenuItem.Text = "Entities"
        '
        'EntityUsedPagesToolStripMenuItem
        '
        Me.EntityUsedPagesToolStripMenuItem.Name = "EntityUsedPagesToolStripMenuItem"
        Me.EntityUsedPagesToolStripMenuItem.Size = New System.Drawing.Size(203, 24)
        Me.EntityUsedPagesToolStripMenuItem.Text = "Entity Used Pages"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(200, 6)
        '
        'ParentMenuToolStripMenuItem
        '
        Me.ParentMenuToolStripMenuItem.Name = "ParentMenuToolStripMenuItem"
        Me.ParentMenuToolStripMenuItem.Size = New System.Drawing.Size(203, 24)
        Me.ParentMenuToolStripMenuItem.Text = "Parent Menu"
        '
        'ChildMenuToolStripMenuItem
        '
        Me.ChildMenuToolStripMenuItem.Name = "ChildMenuToolStripMenuItem"
        Me.ChildMenuToolStripMenuItem.Size = New System.Drawing.Size(203, 24)
        Me.ChildMenuToolStripMenuItem.Text = "Child Menu"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(200, 6)
        '
        'SecurityProfileToolStripMenuItem
        '
        Me.SecurityProfileToolStripMenuItem.Name = "SecurityProfileToolStripMenuItem"
        Me.SecurityProfileToolStripMenuItem.Size = New System.Drawing.Size(203, 24)
        Me.SecurityProfileToolStripMenuItem.Text = "Security Profile"
        '
        'SecurityRulesToolStripMenuItem
        '
        Me.SecurityRulesToolStripMenuItem.Name = "SecurityRulesToolStripMenuItem"
        Me.SecurityRulesToolStripMenuItem.Size = New System.Drawing.Size(203, 24)
        Me.SecurityRulesToolStripMenuItem.Text = "Security Rules"
        '
        'ToolStripSeparator16
        '
        Me.ToolStripSeparator16.Name = "ToolStripSeparator16"
        Me.ToolStripSeparator16.Size = New System.Drawing.Size(200, 6)
        '
        'GenericLogToolStripMenuItem
        '
        Me.GenericLogToolStripMenuItem.Name = "GenericLogToolStripMenuItem"
        Me.GenericLogToolStripMenuItem.Size = New System.Drawing.Size(203, 24)
        Me.GenericLogToolStripMenuItem.Text = "Generic Log"
        '
        'ToolStripSeparator18
        '
        Me.ToolStripSeparator18.Name = "ToolStripSeparator18"
        Me.ToolStripSeparator18.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel6
        '
        Me.ToolStripLabel6.AutoSize = False
        Me.ToolStripLabel6.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel6.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel6.Name = "ToolStripLabel6"
        Me.ToolStripLabel6.Size = New System.Drawing.Size(100, 36)
        Me.ToolStripLabel6.Text = "Table Name"
        Me.ToolStripLabel6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'TxtTableName
        '
        Me.TxtTableName.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.TxtTableName.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.TxtTableName.ForeColor = System.Drawing.Color.White
        Me.TxtTableName.Name = "TxtTableName"
        Me.TxtTableName.Size = New System.Drawing.Size(200, 39)
        Me.TxtTableName.Text = "new_table"
        '
        'ToolStripSeparator19
        '
        Me.ToolStripSeparator19.Name = "ToolStripSeparator19"
        Me.ToolStripSeparator19.Size = New System.Drawing.Size(6, 39)
        '
        'ToolStripLabel7
        '
        Me.ToolStripLabel7.AutoSize = False
        Me.ToolStripLabel7.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStripLabel7.ForeColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ToolStripLabel7.Name = "ToolStripLabel7"
        Me.ToolStripLabel7.Size = New System.Drawing.Size(100, 36)
        Me.ToolStripLabel7.Text = "Table Type"
        Me.ToolStripLabel7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'CbTableType
        '
        Me.CbTableType.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.CbTableType.Font = New System.Drawing.Font("Segoe UI", 14.25!)
        Me.CbTableType.ForeColor = System.Drawing.Color.White
        Me.CbTableType.Items.AddRange(New Object() {"InnoDB", "MYISAM", "HEAP", "BDB", "ISAM", "MERGE"})
        Me.CbTableType.Name = "CbTableType"
        Me.CbTableType.Size = New System.Drawing.Size(200, 39)
        Me.CbTableType.Text = "InnoDB"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(34, 6)
        '
        'TsbResizeColumnsStandardInsert
        '
        Me.TsbResizeColumnsStandardInsert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.TsbResizeColumnsStandardInsert.Image = My.Resources.Resources.column_resize
        Me.TsbResizeColumnsStandardInsert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.TsbResizeColumnsStandardInsert.Name = "TsbResizeColumnsStandardInsert"
        Me.TsbResizeColumnsStandardInsert.Size = New System.Drawing.Size(34, 36)
        Me.TsbResizeColumnsStandardInsert.Text = "Resize Columns"
        '
        'WindowHeaderDarkMode1
        '
        Me.WindowHeaderDarkMode1.TargetForm = Me
        '
        'FrmAddEditTable
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1104, 711)
        Me.Controls.Add(Me.KryptonNavigator1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.ToolStrip5)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.KeyPreview = True
        Me.MaximumSize = New System.Drawing.Size(1120, 750)
        Me.MinimumSize = New System.Drawing.Size(1120, 300)
        Me.Name = "FrmAddEditTable"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add/Edit Table"
        Me.TopMost = True
        CType(Me.KryptonNavigator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonNavigator1.ResumeLayout(False)
        CType(Me.KryptonPage2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage2.ResumeLayout(False)
        Me.KryptonPage2.PerformLayout()
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.ToolStrip3.ResumeLayout(False)
        Me.ToolStrip3.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ToolStrip4.ResumeLayout(False)
        Me.ToolStrip4.PerformLayout()
        CType(Me.KryptonPage3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage3.ResumeLayout(False)
        Me.KryptonPage3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        CType(Me.KryptonPage4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage4.ResumeLayout(False)
        Me.KryptonPage4.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ToolStrip5.ResumeLayout(False)
        Me.ToolStrip5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
