''' <summary>
''' Shows the project's own name and MySQL settings and edits them in place. Save writes every
''' field back and marks the project dirty; Cancel or closing the window changes nothing.
''' </summary>
Public Class FrmProjectInfo

    Private _project As DbProject

    Public Sub ShowProjectInfo(project As DbProject)
        If project Is Nothing Then Exit Sub

        ' The default instance is reused, so every field is loaded again from this project.
        _project = project
        LoadFields()
        Me.ShowDialog()
    End Sub

    Private Sub LoadFields()
        With _project
            TxtName.Text = .Name
            TxtDescription.Text = .Description
            TxtCompanyName.Text = .CompanyName
            TxtDbHost.Text = .DbHost
            SetNumber(NudDbPort, .DbPort)
            TxtDbName.Text = .DbName
            TxtDbUser.Text = .DbUser
            TxtDbPassword.Text = .DbPassword
            ChkDbUseSSL.Checked = .DbUseSSL
            SetNumber(NudCommandTimeout, .CommandTimeout)
            SetNumber(NudConnectionTimeout, .ConnectionTimeout)
        End With
    End Sub

    ''' <summary>
    ''' A stored value outside the box's range is clamped, since setting Value would throw.
    ''' </summary>
    Private Shared Sub SetNumber(nud As NumericUpDown, value As Integer)
        nud.Value = Math.Max(nud.Minimum, Math.Min(nud.Maximum, CDec(value)))
    End Sub

    Private Sub CmdSave_Click(sender As Object, e As EventArgs) Handles CmdSave.Click
        With _project
            .Name = TxtName.Text
            .Description = TxtDescription.Text
            .CompanyName = TxtCompanyName.Text
            .DbHost = TxtDbHost.Text
            .DbPort = CInt(NudDbPort.Value)
            .DbName = TxtDbName.Text
            .DbUser = TxtDbUser.Text
            .DbPassword = TxtDbPassword.Text
            .DbUseSSL = ChkDbUseSSL.Checked
            .CommandTimeout = CInt(NudCommandTimeout.Value)
            .ConnectionTimeout = CInt(NudConnectionTimeout.Value)
            .IsDirty = True
        End With
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub CmdCancel_Click(sender As Object, e As EventArgs) Handles CmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
    End Sub

End Class
