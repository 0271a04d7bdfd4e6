<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MainControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TlpMainGrid = New System.Windows.Forms.TableLayoutPanel()
        Me.PnlCanvas = New System.Windows.Forms.Panel()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.TsbShowHideGrid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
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
        Me.TlpMainGrid.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TlpMainGrid
        '
        Me.TlpMainGrid.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.TlpMainGrid.ColumnCount = 2
        Me.TlpMainGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TlpMainGrid.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMainGrid.Controls.Add(Me.PnlCanvas, 1, 0)
        Me.TlpMainGrid.Controls.Add(Me.ToolStrip1, 0, 0)
        Me.TlpMainGrid.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpMainGrid.Location = New System.Drawing.Point(0, 0)
        Me.TlpMainGrid.Margin = New System.Windows.Forms.Padding(1)
        Me.TlpMainGrid.Name = "TlpMainGrid"
        Me.TlpMainGrid.RowCount = 1
        Me.TlpMainGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpMainGrid.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 797.0!))
        Me.TlpMainGrid.Size = New System.Drawing.Size(1094, 797)
        Me.TlpMainGrid.TabIndex = 1
        '
        'PnlCanvas
        '
        Me.PnlCanvas.BackColor = System.Drawing.Color.FromArgb(CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer), CType(CType(40, Byte), Integer))
        Me.PnlCanvas.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PnlCanvas.Location = New System.Drawing.Point(53, 3)
        Me.PnlCanvas.Name = "PnlCanvas"
        Me.PnlCanvas.Size = New System.Drawing.Size(1038, 791)
        Me.PnlCanvas.TabIndex = 2
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.ToolStrip1.Dock = System.Windows.Forms.DockStyle.Left
        Me.ToolStrip1.Font = New System.Drawing.Font("Segoe UI", 9.0!)
        Me.ToolStrip1.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(48, 48)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TsbShowHideGrid, Me.ToolStripSeparator2, Me.ToolStripLabel3, Me.LblFPS, Me.ToolStripLabel4, Me.LblZoom, Me.ToolStripLabel5, Me.LblTables, Me.ToolStripLabel6, Me.LblZones, Me.ToolStripLabel7, Me.LblRelations, Me.ToolStripLabel8, Me.LblFields})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(50, 797)
        Me.ToolStrip1.TabIndex = 3
        Me.ToolStrip1.Text = "ToolStrip1"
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
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(51, 6)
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
        'MainControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.Controls.Add(Me.TlpMainGrid)
        Me.Name = "MainControl"
        Me.Size = New System.Drawing.Size(1094, 797)
        Me.TlpMainGrid.ResumeLayout(False)
        Me.TlpMainGrid.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TlpMainGrid As TableLayoutPanel
    Friend WithEvents PnlCanvas As Panel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents TsbShowHideGrid As ToolStripButton
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents ToolStripLabel3 As ToolStripLabel
    Friend WithEvents LblFPS As ToolStripLabel
    Friend WithEvents ToolStripLabel4 As ToolStripLabel
    Friend WithEvents LblZoom As ToolStripLabel
    Friend WithEvents ToolStripLabel5 As ToolStripLabel
    Friend WithEvents LblTables As ToolStripLabel
    Friend WithEvents ToolStripLabel6 As ToolStripLabel
    Friend WithEvents LblZones As ToolStripLabel
    Friend WithEvents ToolStripLabel7 As ToolStripLabel
    Friend WithEvents LblRelations As ToolStripLabel
    Friend WithEvents ToolStripLabel8 As ToolStripLabel
    Friend WithEvents LblFields As ToolStripLabel
End Class
