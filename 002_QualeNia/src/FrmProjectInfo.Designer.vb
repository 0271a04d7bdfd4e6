<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmProjectInfo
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
        Me.LblName = New System.Windows.Forms.Label()
        Me.TxtName = New System.Windows.Forms.TextBox()
        Me.LblDescription = New System.Windows.Forms.Label()
        Me.TxtDescription = New System.Windows.Forms.TextBox()
        Me.LblCompanyName = New System.Windows.Forms.Label()
        Me.TxtCompanyName = New System.Windows.Forms.TextBox()
        Me.LblDbHost = New System.Windows.Forms.Label()
        Me.TxtDbHost = New System.Windows.Forms.TextBox()
        Me.LblDbPort = New System.Windows.Forms.Label()
        Me.NudDbPort = New System.Windows.Forms.NumericUpDown()
        Me.LblDbName = New System.Windows.Forms.Label()
        Me.TxtDbName = New System.Windows.Forms.TextBox()
        Me.LblDbUser = New System.Windows.Forms.Label()
        Me.TxtDbUser = New System.Windows.Forms.TextBox()
        Me.LblDbPassword = New System.Windows.Forms.Label()
        Me.TxtDbPassword = New System.Windows.Forms.TextBox()
        Me.ChkDbUseSSL = New System.Windows.Forms.CheckBox()
        Me.LblCommandTimeout = New System.Windows.Forms.Label()
        Me.NudCommandTimeout = New System.Windows.Forms.NumericUpDown()
        Me.LblConnectionTimeout = New System.Windows.Forms.Label()
        Me.NudConnectionTimeout = New System.Windows.Forms.NumericUpDown()
        Me.CmdSave = New System.Windows.Forms.Button()
        Me.CmdCancel = New System.Windows.Forms.Button()
        CType(Me.NudDbPort, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudCommandTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NudConnectionTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LblName
        '
        Me.LblName.Location = New System.Drawing.Point(12, 15)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(170, 23)
        Me.LblName.Text = "Project name"
        '
        'TxtName
        '
        Me.TxtName.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.TxtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtName.ForeColor = System.Drawing.Color.White
        Me.TxtName.Location = New System.Drawing.Point(190, 12)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(290, 25)
        Me.TxtName.TabIndex = 0
        '
        'LblDescription
        '
        Me.LblDescription.Location = New System.Drawing.Point(12, 49)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Size = New System.Drawing.Size(170, 23)
        Me.LblDescription.Text = "Description"
        '
        'TxtDescription
        '
        Me.TxtDescription.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.TxtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDescription.ForeColor = System.Drawing.Color.White
        Me.TxtDescription.Location = New System.Drawing.Point(190, 46)
        Me.TxtDescription.Multiline = True
        Me.TxtDescription.Name = "TxtDescription"
        Me.TxtDescription.Size = New System.Drawing.Size(290, 60)
        Me.TxtDescription.TabIndex = 1
        '
        'LblCompanyName
        '
        Me.LblCompanyName.Location = New System.Drawing.Point(12, 117)
        Me.LblCompanyName.Name = "LblCompanyName"
        Me.LblCompanyName.Size = New System.Drawing.Size(170, 23)
        Me.LblCompanyName.Text = "Company"
        '
        'TxtCompanyName
        '
        Me.TxtCompanyName.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.TxtCompanyName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCompanyName.ForeColor = System.Drawing.Color.White
        Me.TxtCompanyName.Location = New System.Drawing.Point(190, 114)
        Me.TxtCompanyName.Name = "TxtCompanyName"
        Me.TxtCompanyName.Size = New System.Drawing.Size(290, 25)
        Me.TxtCompanyName.TabIndex = 2
        '
        'LblDbHost
        '
        Me.LblDbHost.Location = New System.Drawing.Point(12, 151)
        Me.LblDbHost.Name = "LblDbHost"
        Me.LblDbHost.Size = New System.Drawing.Size(170, 23)
        Me.LblDbHost.Text = "Host"
        '
        'TxtDbHost
        '
        Me.TxtDbHost.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.TxtDbHost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDbHost.ForeColor = System.Drawing.Color.White
        Me.TxtDbHost.Location = New System.Drawing.Point(190, 148)
        Me.TxtDbHost.Name = "TxtDbHost"
        Me.TxtDbHost.Size = New System.Drawing.Size(290, 25)
        Me.TxtDbHost.TabIndex = 3
        '
        'LblDbPort
        '
        Me.LblDbPort.Location = New System.Drawing.Point(12, 185)
        Me.LblDbPort.Name = "LblDbPort"
        Me.LblDbPort.Size = New System.Drawing.Size(170, 23)
        Me.LblDbPort.Text = "Port"
        '
        'NudDbPort
        '
        Me.NudDbPort.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.NudDbPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NudDbPort.ForeColor = System.Drawing.Color.White
        Me.NudDbPort.Location = New System.Drawing.Point(190, 182)
        Me.NudDbPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NudDbPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NudDbPort.Name = "NudDbPort"
        Me.NudDbPort.Size = New System.Drawing.Size(120, 25)
        Me.NudDbPort.TabIndex = 4
        '
        'LblDbName
        '
        Me.LblDbName.Location = New System.Drawing.Point(12, 219)
        Me.LblDbName.Name = "LblDbName"
        Me.LblDbName.Size = New System.Drawing.Size(170, 23)
        Me.LblDbName.Text = "Database"
        '
        'TxtDbName
        '
        Me.TxtDbName.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.TxtDbName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDbName.ForeColor = System.Drawing.Color.White
        Me.TxtDbName.Location = New System.Drawing.Point(190, 216)
        Me.TxtDbName.Name = "TxtDbName"
        Me.TxtDbName.Size = New System.Drawing.Size(290, 25)
        Me.TxtDbName.TabIndex = 5
        '
        'LblDbUser
        '
        Me.LblDbUser.Location = New System.Drawing.Point(12, 253)
        Me.LblDbUser.Name = "LblDbUser"
        Me.LblDbUser.Size = New System.Drawing.Size(170, 23)
        Me.LblDbUser.Text = "User"
        '
        'TxtDbUser
        '
        Me.TxtDbUser.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.TxtDbUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDbUser.ForeColor = System.Drawing.Color.White
        Me.TxtDbUser.Location = New System.Drawing.Point(190, 250)
        Me.TxtDbUser.Name = "TxtDbUser"
        Me.TxtDbUser.Size = New System.Drawing.Size(290, 25)
        Me.TxtDbUser.TabIndex = 6
        '
        'LblDbPassword
        '
        Me.LblDbPassword.Location = New System.Drawing.Point(12, 287)
        Me.LblDbPassword.Name = "LblDbPassword"
        Me.LblDbPassword.Size = New System.Drawing.Size(170, 23)
        Me.LblDbPassword.Text = "Password"
        '
        'TxtDbPassword
        '
        Me.TxtDbPassword.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.TxtDbPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDbPassword.ForeColor = System.Drawing.Color.White
        Me.TxtDbPassword.Location = New System.Drawing.Point(190, 284)
        Me.TxtDbPassword.UseSystemPasswordChar = True
        Me.TxtDbPassword.Name = "TxtDbPassword"
        Me.TxtDbPassword.Size = New System.Drawing.Size(290, 25)
        Me.TxtDbPassword.TabIndex = 7
        '
        'ChkDbUseSSL
        '
        Me.ChkDbUseSSL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkDbUseSSL.Location = New System.Drawing.Point(12, 318)
        Me.ChkDbUseSSL.Name = "ChkDbUseSSL"
        Me.ChkDbUseSSL.Size = New System.Drawing.Size(196, 26)
        Me.ChkDbUseSSL.TabIndex = 8
        Me.ChkDbUseSSL.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkDbUseSSL.Text = "Use SSL"
        '
        'LblCommandTimeout
        '
        Me.LblCommandTimeout.Location = New System.Drawing.Point(12, 355)
        Me.LblCommandTimeout.Name = "LblCommandTimeout"
        Me.LblCommandTimeout.Size = New System.Drawing.Size(170, 23)
        Me.LblCommandTimeout.Text = "Command timeout (s)"
        '
        'NudCommandTimeout
        '
        Me.NudCommandTimeout.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.NudCommandTimeout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NudCommandTimeout.ForeColor = System.Drawing.Color.White
        Me.NudCommandTimeout.Location = New System.Drawing.Point(190, 352)
        Me.NudCommandTimeout.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.NudCommandTimeout.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NudCommandTimeout.Name = "NudCommandTimeout"
        Me.NudCommandTimeout.Size = New System.Drawing.Size(120, 25)
        Me.NudCommandTimeout.TabIndex = 9
        '
        'LblConnectionTimeout
        '
        Me.LblConnectionTimeout.Location = New System.Drawing.Point(12, 389)
        Me.LblConnectionTimeout.Name = "LblConnectionTimeout"
        Me.LblConnectionTimeout.Size = New System.Drawing.Size(170, 23)
        Me.LblConnectionTimeout.Text = "Connection timeout (s)"
        '
        'NudConnectionTimeout
        '
        Me.NudConnectionTimeout.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.NudConnectionTimeout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NudConnectionTimeout.ForeColor = System.Drawing.Color.White
        Me.NudConnectionTimeout.Location = New System.Drawing.Point(190, 386)
        Me.NudConnectionTimeout.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.NudConnectionTimeout.Minimum = New Decimal(New Integer() {0, 0, 0, 0})
        Me.NudConnectionTimeout.Name = "NudConnectionTimeout"
        Me.NudConnectionTimeout.Size = New System.Drawing.Size(120, 25)
        Me.NudConnectionTimeout.TabIndex = 10
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.CmdSave.FlatAppearance.BorderSize = 0
        Me.CmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSave.Location = New System.Drawing.Point(190, 430)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(140, 40)
        Me.CmdSave.TabIndex = 11
        Me.CmdSave.Text = "Save"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.Color.FromArgb(45, 45, 45)
        Me.CmdCancel.FlatAppearance.BorderSize = 0
        Me.CmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancel.Location = New System.Drawing.Point(340, 430)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(140, 40)
        Me.CmdCancel.TabIndex = 12
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'FrmProjectInfo
        '
        Me.AcceptButton = Me.CmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 17.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(30, 30, 30)
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(494, 482)
        Me.Controls.Add(Me.LblName)
        Me.Controls.Add(Me.TxtName)
        Me.Controls.Add(Me.LblDescription)
        Me.Controls.Add(Me.TxtDescription)
        Me.Controls.Add(Me.LblCompanyName)
        Me.Controls.Add(Me.TxtCompanyName)
        Me.Controls.Add(Me.LblDbHost)
        Me.Controls.Add(Me.TxtDbHost)
        Me.Controls.Add(Me.LblDbPort)
        Me.Controls.Add(Me.NudDbPort)
        Me.Controls.Add(Me.LblDbName)
        Me.Controls.Add(Me.TxtDbName)
        Me.Controls.Add(Me.LblDbUser)
        Me.Controls.Add(Me.TxtDbUser)
        Me.Controls.Add(Me.LblDbPassword)
        Me.Controls.Add(Me.TxtDbPassword)
        Me.Controls.Add(Me.ChkDbUseSSL)
        Me.Controls.Add(Me.LblCommandTimeout)
        Me.Controls.Add(Me.NudCommandTimeout)
        Me.Controls.Add(Me.LblConnectionTimeout)
        Me.Controls.Add(Me.NudConnectionTimeout)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.CmdCancel)
        Me.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmProjectInfo"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Project settings"
        CType(Me.NudDbPort, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudCommandTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NudConnectionTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents LblName As Label
    Friend WithEvents TxtName As TextBox
    Friend WithEvents LblDescription As Label
    Friend WithEvents TxtDescription As TextBox
    Friend WithEvents LblCompanyName As Label
    Friend WithEvents TxtCompanyName As TextBox
    Friend WithEvents LblDbHost As Label
    Friend WithEvents TxtDbHost As TextBox
    Friend WithEvents LblDbPort As Label
    Friend WithEvents NudDbPort As NumericUpDown
    Friend WithEvents LblDbName As Label
    Friend WithEvents TxtDbName As TextBox
    Friend WithEvents LblDbUser As Label
    Friend WithEvents TxtDbUser As TextBox
    Friend WithEvents LblDbPassword As Label
    Friend WithEvents TxtDbPassword As TextBox
    Friend WithEvents ChkDbUseSSL As CheckBox
    Friend WithEvents LblCommandTimeout As Label
    Friend WithEvents NudCommandTimeout As NumericUpDown
    Friend WithEvents LblConnectionTimeout As Label
    Friend WithEvents NudConnectionTimeout As NumericUpDown
    Friend WithEvents CmdSave As Button
    Friend WithEvents CmdCancel As Button
End Class
