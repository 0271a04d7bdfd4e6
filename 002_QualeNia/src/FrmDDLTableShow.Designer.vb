<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmDDLTableShow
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
        Me.MySQL_DDL = New EasyScintilla.SimpleEditor()
        Me.CmdClose = New System.Windows.Forms.Button()
        Me.CmdCopy = New System.Windows.Forms.Button()
        Me.WindowHeaderDarkMode1 = New QualeNia.WindowHeaderDarkMode(Me.components)
        Me.ChkIncludeFKs = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'MySQL_DDL
        '
        Me.MySQL_DDL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MySQL_DDL.IndentationGuides = ScintillaNET.IndentView.LookBoth
        Me.MySQL_DDL.Location = New System.Drawing.Point(12, 12)
        Me.MySQL_DDL.Name = "MySQL_DDL"
        Me.MySQL_DDL.Size = New System.Drawing.Size(850, 389)
        Me.MySQL_DDL.Styler = Nothing
        Me.MySQL_DDL.TabIndex = 0
        Me.MySQL_DDL.Text = "SimpleEditor1"
        '
        'CmdClose
        '
        Me.CmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdClose.FlatAppearance.BorderSize = 0
        Me.CmdClose.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdClose.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdClose.ForeColor = System.Drawing.Color.Lime
        Me.CmdClose.Location = New System.Drawing.Point(787, 407)
        Me.CmdClose.Name = "CmdClose"
        Me.CmdClose.Size = New System.Drawing.Size(75, 40)
        Me.CmdClose.TabIndex = 1
        Me.CmdClose.Text = "Close"
        Me.CmdClose.UseVisualStyleBackColor = True
        '
        'CmdCopy
        '
        Me.CmdCopy.FlatAppearance.BorderSize = 0
        Me.CmdCopy.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCopy.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCopy.ForeColor = System.Drawing.Color.DodgerBlue
        Me.CmdCopy.Location = New System.Drawing.Point(706, 407)
        Me.CmdCopy.Name = "CmdCopy"
        Me.CmdCopy.Size = New System.Drawing.Size(75, 40)
        Me.CmdCopy.TabIndex = 2
        Me.CmdCopy.Text = "Copy"
        Me.CmdCopy.UseVisualStyleBackColor = True
        '
        'WindowHeaderDarkMode1
        '
        Me.WindowHeaderDarkMode1.TargetForm = Me
        '
        'ChkIncludeFKs
        '
        Me.ChkIncludeFKs.Appearance = System.Windows.Forms.Appearance.Button
        Me.ChkIncludeFKs.BackColor = System.Drawing.Color.FromArgb(CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ChkIncludeFKs.FlatAppearance.BorderSize = 0
        Me.ChkIncludeFKs.FlatAppearance.CheckedBackColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ChkIncludeFKs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkIncludeFKs.Font = New System.Drawing.Font("Segoe UI Semibold", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ChkIncludeFKs.ForeColor = System.Drawing.Color.White
        Me.ChkIncludeFKs.Location = New System.Drawing.Point(12, 407)
        Me.ChkIncludeFKs.Name = "ChkIncludeFKs"
        Me.ChkIncludeFKs.Size = New System.Drawing.Size(113, 40)
        Me.ChkIncludeFKs.TabIndex = 3
        Me.ChkIncludeFKs.Text = "Include FK's"
        Me.ChkIncludeFKs.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.ChkIncludeFKs.UseVisualStyleBackColor = False
        Me.ChkIncludeFKs.Visible = False
        '
        'FrmDDLTableShow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.CancelButton = Me.CmdClose
        Me.ClientSize = New System.Drawing.Size(874, 461)
        Me.Controls.Add(Me.ChkIncludeFKs)
        Me.Controls.Add(Me.CmdCopy)
        Me.Controls.Add(Me.CmdClose)
        Me.Controls.Add(Me.MySQL_DDL)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmDDLTableShow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "SQL Preview - Table DDL"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents MySQL_DDL As EasyScintilla.SimpleEditor
    Friend WithEvents CmdClose As Button
    Friend WithEvents CmdCopy As Button
    Friend WithEvents WindowHeaderDarkMode1 As WindowHeaderDarkMode
    Friend WithEvents ChkIncludeFKs As CheckBox
End Class
