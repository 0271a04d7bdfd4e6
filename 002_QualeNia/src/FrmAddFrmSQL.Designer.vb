<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmAddFrmSQL
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Me.CmdCancel = New System.Windows.Forms.Button()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.WindowHeaderDarkMode1 = New QualeNia.WindowHeaderDarkMode(Me.components)
        Me.MySQL_DDL = New EasyScintilla.SimpleEditor()
        Me.SuspendLayout()
        '
        'CmdCancel
        '
        Me.CmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdCancel.FlatAppearance.BorderSize = 0
        Me.CmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancel.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdCancel.ForeColor = System.Drawing.Color.DodgerBlue
        Me.CmdCancel.Location = New System.Drawing.Point(12, 386)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(75, 40)
        Me.CmdCancel.TabIndex = 4
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = True
        '
        'CmdSave
        '
        Me.CmdSave.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CmdSave.FlatAppearance.BorderSize = 0
        Me.CmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSave.Font = New System.Drawing.Font("Segoe UI", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CmdSave.ForeColor = System.Drawing.Color.Lime
        Me.CmdSave.Location = New System.Drawing.Point(563, 386)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(75, 40)
        Me.CmdSave.TabIndex = 3
        Me.CmdSave.Text = "Save"
        Me.CmdSave.UseVisualStyleBackColor = True
        '
        'WindowHeaderDarkMode1
        '
        Me.WindowHeaderDarkMode1.TargetForm = Me
        '
        'MySQL_DDL
        '
        Me.MySQL_DDL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.MySQL_DDL.IndentationGuides = ScintillaNET.IndentView.LookBoth
        Me.MySQL_DDL.Location = New System.Drawing.Point(12, 12)
        Me.MySQL_DDL.Name = "MySQL_DDL"
        Me.MySQL_DDL.Size = New System.Drawing.Size(626, 368)
        Me.MySQL_DDL.Styler = Nothing
        Me.MySQL_DDL.TabIndex = 5
        '
        'FrmAddFrmSQL
        '
        Me.AcceptButton = Me.CmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(651, 435)
        Me.Controls.Add(Me.MySQL_DDL)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdSave)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmAddFrmSQL"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Visual Table from SQL"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CmdCancel As Button
    Friend WithEvents CmdSave As Button
    Friend WithEvents WindowHeaderDarkMode1 As WindowHeaderDarkMode
    Friend WithEvents MySQL_DDL As EasyScintilla.SimpleEditor
End Class
