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
        Me.LblName.Location = New System.Drawing.Point(12, 12)
        Me.LblName.Name = "LblName"
        Me.LblName.Size = New System.Drawing.Size(270, 33)
        Me.LblName.TabIndex = 13
        Me.LblName.Text = "Project name"
        Me.LblName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtName
        '
        Me.TxtName.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtName.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtName.ForeColor = System.Drawing.Color.White
        Me.TxtName.Location = New System.Drawing.Point(290, 12)
        Me.TxtName.Name = "TxtName"
        Me.TxtName.Size = New System.Drawing.Size(310, 33)
        Me.TxtName.TabIndex = 0
        '
        'LblDescription
        '
        Me.LblDescription.Location = New System.Drawing.Point(12, 57)
        Me.LblDescription.Name = "LblDescription"
        Me.LblDescription.Size = New System.Drawing.Size(270, 33)
        Me.LblDescription.TabIndex = 14
        Me.LblDescription.Text = "Description"
        Me.LblDescription.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDescription
        '
        Me.TxtDescription.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtDescription.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDescription.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDescription.ForeColor = System.Drawing.Color.White
        Me.TxtDescription.Location = New System.Drawing.Point(290, 57)
        Me.TxtDescription.Multiline = True
        Me.TxtDescription.Name = "TxtDescription"
        Me.TxtDescription.Size = New System.Drawing.Size(310, 81)
        Me.TxtDescription.TabIndex = 1
        '
        'LblCompanyName
        '
        Me.LblCompanyName.Location = New System.Drawing.Point(12, 150)
        Me.LblCompanyName.Name = "LblCompanyName"
        Me.LblCompanyName.Size = New System.Drawing.Size(270, 33)
        Me.LblCompanyName.TabIndex = 15
        Me.LblCompanyName.Text = "Company"
        Me.LblCompanyName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtCompanyName
        '
        Me.TxtCompanyName.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtCompanyName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtCompanyName.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtCompanyName.ForeColor = System.Drawing.Color.White
        Me.TxtCompanyName.Location = New System.Drawing.Point(290, 150)
        Me.TxtCompanyName.Name = "TxtCompanyName"
        Me.TxtCompanyName.Size = New System.Drawing.Size(310, 33)
        Me.TxtCompanyName.TabIndex = 2
        '
        'LblDbHost
        '
        Me.LblDbHost.Location = New System.Drawing.Point(12, 195)
        Me.LblDbHost.Name = "LblDbHost"
        Me.LblDbHost.Size = New System.Drawing.Size(270, 33)
        Me.LblDbHost.TabIndex = 16
        Me.LblDbHost.Text = "Host"
        Me.LblDbHost.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDbHost
        '
        Me.TxtDbHost.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtDbHost.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDbHost.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDbHost.ForeColor = System.Drawing.Color.White
        Me.TxtDbHost.Location = New System.Drawing.Point(290, 195)
        Me.TxtDbHost.Name = "TxtDbHost"
        Me.TxtDbHost.Size = New System.Drawing.Size(310, 33)
        Me.TxtDbHost.TabIndex = 3
        '
        'LblDbPort
        '
        Me.LblDbPort.Location = New System.Drawing.Point(12, 240)
        Me.LblDbPort.Name = "LblDbPort"
        Me.LblDbPort.Size = New System.Drawing.Size(270, 33)
        Me.LblDbPort.TabIndex = 17
        Me.LblDbPort.Text = "Port"
        Me.LblDbPort.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NudDbPort
        '
        Me.NudDbPort.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.NudDbPort.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NudDbPort.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NudDbPort.ForeColor = System.Drawing.Color.White
        Me.NudDbPort.Location = New System.Drawing.Point(290, 240)
        Me.NudDbPort.Maximum = New Decimal(New Integer() {65535, 0, 0, 0})
        Me.NudDbPort.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NudDbPort.Name = "NudDbPort"
        Me.NudDbPort.Size = New System.Drawing.Size(150, 33)
        Me.NudDbPort.TabIndex = 4
        Me.NudDbPort.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'LblDbName
        '
        Me.LblDbName.Location = New System.Drawing.Point(12, 285)
        Me.LblDbName.Name = "LblDbName"
        Me.LblDbName.Size = New System.Drawing.Size(270, 33)
        Me.LblDbName.TabIndex = 18
        Me.LblDbName.Text = "Database"
        Me.LblDbName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDbName
        '
        Me.TxtDbName.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtDbName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDbName.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDbName.ForeColor = System.Drawing.Color.White
        Me.TxtDbName.Location = New System.Drawing.Point(290, 285)
        Me.TxtDbName.Name = "TxtDbName"
        Me.TxtDbName.Size = New System.Drawing.Size(310, 33)
        Me.TxtDbName.TabIndex = 5
        '
        'LblDbUser
        '
        Me.LblDbUser.Location = New System.Drawing.Point(12, 330)
        Me.LblDbUser.Name = "LblDbUser"
        Me.LblDbUser.Size = New System.Drawing.Size(270, 33)
        Me.LblDbUser.TabIndex = 19
        Me.LblDbUser.Text = "User"
        Me.LblDbUser.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDbUser
        '
        Me.TxtDbUser.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtDbUser.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDbUser.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDbUser.ForeColor = System.Drawing.Color.White
        Me.TxtDbUser.Location = New System.Drawing.Point(290, 330)
        Me.TxtDbUser.Name = "TxtDbUser"
        Me.TxtDbUser.Size = New System.Drawing.Size(310, 33)
        Me.TxtDbUser.TabIndex = 6
        '
        'LblDbPassword
        '
        Me.LblDbPassword.Location = New System.Drawing.Point(12, 375)
        Me.LblDbPassword.Name = "LblDbPassword"
        Me.LblDbPassword.Size = New System.Drawing.Size(270, 33)
        Me.LblDbPassword.TabIndex = 20
        Me.LblDbPassword.Text = "Password"
        Me.LblDbPassword.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TxtDbPassword
        '
        Me.TxtDbPassword.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.TxtDbPassword.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TxtDbPassword.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TxtDbPassword.ForeColor = System.Drawing.Color.White
        Me.TxtDbPassword.Location = New System.Drawing.Point(290, 375)
        Me.TxtDbPassword.Name = "TxtDbPassword"
        Me.TxtDbPassword.Size = New System.Drawing.Size(310, 33)
        Me.TxtDbPassword.TabIndex = 7
        Me.TxtDbPassword.UseSystemPasswordChar = True
        '
        'ChkDbUseSSL
        '
        Me.ChkDbUseSSL.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.ChkDbUseSSL.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ChkDbUseSSL.Location = New System.Drawing.Point(12, 420)
        Me.ChkDbUseSSL.Name = "ChkDbUseSSL"
        Me.ChkDbUseSSL.Size = New System.Drawing.Size(292, 33)
        Me.ChkDbUseSSL.TabIndex = 8
        Me.ChkDbUseSSL.Text = "Use SSL"
        '
        'LblCommandTimeout
        '
        Me.LblCommandTimeout.Location = New System.Drawing.Point(12, 465)
        Me.LblCommandTimeout.Name = "LblCommandTimeout"
        Me.LblCommandTimeout.Size = New System.Drawing.Size(270, 33)
        Me.LblCommandTimeout.TabIndex = 21
        Me.LblCommandTimeout.Text = "Command timeout (s)"
        Me.LblCommandTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NudCommandTimeout
        '
        Me.NudCommandTimeout.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.NudCommandTimeout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NudCommandTimeout.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NudCommandTimeout.ForeColor = System.Drawing.Color.White
        Me.NudCommandTimeout.Location = New System.Drawing.Point(290, 465)
        Me.NudCommandTimeout.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.NudCommandTimeout.Name = "NudCommandTimeout"
        Me.NudCommandTimeout.Size = New System.Drawing.Size(150, 33)
        Me.NudCommandTimeout.TabIndex = 9
        '
        'LblConnectionTimeout
        '
        Me.LblConnectionTimeout.Location = New System.Drawing.Point(12, 510)
        Me.LblConnectionTimeout.Name = "LblConnectionTimeout"
        Me.LblConnectionTimeout.Size = New System.Drawing.Size(270, 33)
        Me.LblConnectionTimeout.TabIndex = 22
        Me.LblConnectionTimeout.Text = "Connection timeout (s)"
        Me.LblConnectionTimeout.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'NudConnectionTimeout
        '
        Me.NudConnectionTimeout.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.NudConnectionTimeout.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.NudConnectionTimeout.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NudConnectionTimeout.ForeColor = System.Drawing.Color.White
        Me.NudConnectionTimeout.Location = New System.Drawing.Point(290, 510)
        Me.NudConnectionTimeout.Maximum = New Decimal(New Integer() {86400, 0, 0, 0})
        Me.NudConnectionTimeout.Name = "NudConnectionTimeout"
        Me.NudConnectionTimeout.Size = New System.Drawing.Size(150, 33)
        Me.NudConnectionTimeout.TabIndex = 10
        '
        'CmdSave
        '
        Me.CmdSave.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.CmdSave.FlatAppearance.BorderSize = 0
        Me.CmdSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdSave.Location = New System.Drawing.Point(12, 555)
        Me.CmdSave.Margin = New System.Windows.Forms.Padding(6)
        Me.CmdSave.Name = "CmdSave"
        Me.CmdSave.Size = New System.Drawing.Size(288, 43)
        Me.CmdSave.TabIndex = 11
        Me.CmdSave.Text = "Save"
        Me.CmdSave.UseVisualStyleBackColor = False
        '
        'CmdCancel
        '
        Me.CmdCancel.BackColor = System.Drawing.Color.FromArgb(CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer), CType(CType(45, Byte), Integer))
        Me.CmdCancel.FlatAppearance.BorderSize = 0
        Me.CmdCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CmdCancel.Location = New System.Drawing.Point(312, 555)
        Me.CmdCancel.Margin = New System.Windows.Forms.Padding(6)
        Me.CmdCancel.Name = "CmdCancel"
        Me.CmdCancel.Size = New System.Drawing.Size(288, 43)
        Me.CmdCancel.TabIndex = 12
        Me.CmdCancel.Text = "Cancel"
        Me.CmdCancel.UseVisualStyleBackColor = False
        '
        'FrmProjectInfo
        '
        Me.AcceptButton = Me.CmdSave
        Me.AutoScaleDimensions = New System.Drawing.SizeF(11.0!, 25.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer), CType(CType(30, Byte), Integer))
        Me.CancelButton = Me.CmdCancel
        Me.ClientSize = New System.Drawing.Size(612, 610)
        Me.Controls.Add(Me.CmdCancel)
        Me.Controls.Add(Me.CmdSave)
        Me.Controls.Add(Me.NudConnectionTimeout)
        Me.Controls.Add(Me.LblConnectionTimeout)
        Me.Controls.Add(Me.NudCommandTimeout)
        Me.Controls.Add(Me.LblCommandTimeout)
        Me.Controls.Add(Me.ChkDbUseSSL)
        Me.Controls.Add(Me.TxtDbPassword)
        Me.Controls.Add(Me.LblDbPassword)
        Me.Controls.Add(Me.TxtDbUser)
        Me.Controls.Add(Me.LblDbUser)
        Me.Controls.Add(Me.TxtDbName)
        Me.Controls.Add(Me.LblDbName)
        Me.Controls.Add(Me.NudDbPort)
        Me.Controls.Add(Me.LblDbPort)
        Me.Controls.Add(Me.TxtDbHost)
        Me.Controls.Add(Me.LblDbHost)
        Me.Controls.Add(Me.TxtCompanyName)
        Me.Controls.Add(Me.LblCompanyName)
        Me.Controls.Add(Me.TxtDescription)
        Me.Controls.Add(Me.LblDescription)
        Me.Controls.Add(Me.TxtName)
        Me.Controls.Add(Me.LblName)
        Me.Font = New System.Drawing.Font("Segoe UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Margin = New System.Windows.Forms.Padding(6)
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
