<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(FrmMain))
        Me.Nav = New Krypton.Navigator.KryptonNavigator()
        Me.KryptonPage1 = New Krypton.Navigator.KryptonPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.HmiCloseProgram = New QualeNia.HomeMenuItem()
        Me.HmiOpenProject = New QualeNia.HomeMenuItem()
        Me.HmiNewProject = New QualeNia.HomeMenuItem()
        Me.WindowHeaderDarkMode1 = New QualeNia.WindowHeaderDarkMode(Me.components)
        CType(Me.Nav, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Nav.SuspendLayout()
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.KryptonPage1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Nav
        '
        Me.Nav.AllowPageReorder = False
        Me.Nav.Button.ButtonDisplayLogic = Krypton.Navigator.ButtonDisplayLogic.None
        Me.Nav.Button.CloseButtonAction = Krypton.Navigator.CloseButtonAction.RemovePageAndDispose
        Me.Nav.Button.CloseButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.Nav.Button.ContextButtonAction = Krypton.Navigator.ContextButtonAction.SelectPage
        Me.Nav.Button.ContextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.Nav.Button.ContextMenuMapImage = Krypton.Navigator.MapKryptonPageImage.Small
        Me.Nav.Button.ContextMenuMapText = Krypton.Navigator.MapKryptonPageText.TextTitle
        Me.Nav.Button.NextButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.Nav.Button.NextButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.Nav.Button.PreviousButtonAction = Krypton.Navigator.DirectionButtonAction.ModeAppropriateAction
        Me.Nav.Button.PreviousButtonDisplay = Krypton.Navigator.ButtonDisplay.Logic
        Me.Nav.ControlKryptonFormFeatures = False
        Me.Nav.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Nav.Location = New System.Drawing.Point(0, 0)
        Me.Nav.NavigatorMode = Krypton.Navigator.NavigatorMode.BarTabGroup
        Me.Nav.Owner = Nothing
        Me.Nav.PageBackStyle = CType(70, Krypton.Toolkit.PaletteBackStyle)
        Me.Nav.Pages.AddRange(New Krypton.Navigator.KryptonPage() {Me.KryptonPage1})
        Me.Nav.PaletteMode = CType(37, Krypton.Toolkit.PaletteMode)
        Me.Nav.SelectedIndex = 0
        Me.Nav.Size = New System.Drawing.Size(1227, 718)
        Me.Nav.TabIndex = 0
        Me.Nav.Text = "KryptonNavigator1"
        '
        'KryptonPage1
        '
        Me.KryptonPage1.AutoHiddenSlideSize = New System.Drawing.Size(200, 200)
        Me.KryptonPage1.Controls.Add(Me.TableLayoutPanel1)
        Me.KryptonPage1.Flags = 65534
        Me.KryptonPage1.LastVisibleSet = True
        Me.KryptonPage1.MinimumSize = New System.Drawing.Size(150, 50)
        Me.KryptonPage1.Name = "KryptonPage1"
        Me.KryptonPage1.Size = New System.Drawing.Size(1225, 691)
        Me.KryptonPage1.Text = "Home"
        Me.KryptonPage1.ToolTipTitle = "Page ToolTip"
        Me.KryptonPage1.UniqueName = "2d2c5573684849e6a54e724800c8b967"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 297.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(11, 13)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1203, 664)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.Panel1.Controls.Add(Me.HmiCloseProgram)
        Me.Panel1.Controls.Add(Me.HmiOpenProject)
        Me.Panel1.Controls.Add(Me.HmiNewProject)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.ForeColor = System.Drawing.Color.White
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(291, 658)
        Me.Panel1.TabIndex = 0
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.PictureBox1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(300, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(900, 658)
        Me.Panel2.TabIndex = 1
        '
        'PictureBox1
        '
        Me.PictureBox1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(219, 97)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(480, 440)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'HmiCloseProgram
        '
        Me.HmiCloseProgram.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.HmiCloseProgram.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.HmiCloseProgram.LabelImage = My.Resources.Resources.times
        Me.HmiCloseProgram.LabelText = "Close Program"
        Me.HmiCloseProgram.Location = New System.Drawing.Point(3, 611)
        Me.HmiCloseProgram.MaximumSize = New System.Drawing.Size(500, 44)
        Me.HmiCloseProgram.MinimumSize = New System.Drawing.Size(50, 44)
        Me.HmiCloseProgram.Name = "HmiCloseProgram"
        Me.HmiCloseProgram.Padding = New System.Windows.Forms.Padding(4)
        Me.HmiCloseProgram.Size = New System.Drawing.Size(285, 44)
        Me.HmiCloseProgram.TabIndex = 8
        '
        'HmiOpenProject
        '
        Me.HmiOpenProject.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.HmiOpenProject.LabelImage = My.Resources.Resources.open
        Me.HmiOpenProject.LabelText = "Open Project"
        Me.HmiOpenProject.Location = New System.Drawing.Point(6, 54)
        Me.HmiOpenProject.MaximumSize = New System.Drawing.Size(500, 44)
        Me.HmiOpenProject.MinimumSize = New System.Drawing.Size(50, 44)
        Me.HmiOpenProject.Name = "HmiOpenProject"
        Me.HmiOpenProject.Padding = New System.Windows.Forms.Padding(4)
        Me.HmiOpenProject.Size = New System.Drawing.Size(282, 44)
        Me.HmiOpenProject.TabIndex = 7
        '
        'HmiNewProject
        '
        Me.HmiNewProject.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.HmiNewProject.LabelImage = My.Resources.Resources.new_file
        Me.HmiNewProject.LabelText = "New Project"
        Me.HmiNewProject.Location = New System.Drawing.Point(3, 4)
        Me.HmiNewProject.MaximumSize = New System.Drawing.Size(500, 44)
        Me.HmiNewProject.MinimumSize = New System.Drawing.Size(50, 44)
        Me.HmiNewProject.Name = "HmiNewProject"
        Me.HmiNewProject.Padding = New System.Windows.Forms.Padding(4)
        Me.HmiNewProject.Size = New System.Drawing.Size(285, 44)
        Me.HmiNewProject.TabIndex = 6
        '
        'WindowHeaderDarkMode1
        '
        Me.WindowHeaderDarkMode1.TargetForm = Me
        '
        'FrmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1227, 718)
        Me.Controls.Add(Me.Nav)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "FrmMain"
        Me.Text = "Database Designer - © 2026 Ixdato Software"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        CType(Me.Nav, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Nav.ResumeLayout(False)
        CType(Me.KryptonPage1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.KryptonPage1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Nav As Krypton.Navigator.KryptonNavigator
    Friend WithEvents KryptonPage1 As Krypton.Navigator.KryptonPage
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents HmiCloseProgram As HomeMenuItem
    Friend WithEvents HmiOpenProject As HomeMenuItem
    Friend WithEvents HmiNewProject As HomeMenuItem
    Friend WithEvents WindowHeaderDarkMode1 As WindowHeaderDarkMode
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Panel2 As Panel
    Friend WithEvents PictureBox1 As PictureBox
End Class
