Imports System.Windows.Forms
Imports QualeNia.Ixdato.DatabaseDesigner.Core

Public Class FrmDDLTableShow

    Private Table As DbTable

    Public Sub ShowMe(ByVal SelectedTable As DbTable)
        Table = SelectedTable
        MySQL_DDL.Text = Table.GenerateDDL()
        ' The Include FK's toggle is hidden in the designer; it only has a table on this path.
        ChkIncludeFKs.Visible = True
        Me.ShowDialog()
    End Sub

    Public Sub ShowMe(ByVal DDL As String)
        MySQL_DDL.Text = DDL
        Me.ShowDialog()
    End Sub

    Private Sub FrmDDLTableShow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        MySQL_DDL.Styler = New Style_MySql
        WindowHeaderDarkMode1.Apply()
    End Sub

    Private Sub ChkIncludeFKs_CheckedChanged(sender As Object, e As EventArgs) Handles ChkIncludeFKs.CheckedChanged
        ' Rebuilt from the table on every toggle, so unchecking drops the FK statements and
        ' rechecking does not append them twice. Table is set only by ShowMe(DbTable).
        MySQL_DDL.Text = Table.GenerateDDL()

        If ChkIncludeFKs.Checked = True Then
            Dim FkDdl = Table.GenerateForeignKeyDDL()

            MySQL_DDL.Text &= Environment.NewLine & String.Join(Environment.NewLine, FkDdl)
        End If

    End Sub

    Private Sub CmdCopy_Click(sender As Object, e As EventArgs) Handles CmdCopy.Click
        ' Clipboard.SetText throws when given empty text, so an empty DDL copies nothing.
        If Not String.IsNullOrEmpty(MySQL_DDL.Text) Then Clipboard.SetText(MySQL_DDL.Text)
    End Sub

    Private Sub CmdClose_Click(sender As Object, e As EventArgs) Handles CmdClose.Click
        Me.Close()
    End Sub
End Class
