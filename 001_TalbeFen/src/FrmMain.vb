''' <summary>
''' On load, fills the form with a MainControl opened on the project file beside the executable,
''' then applies the title-bar dark mode component.
''' </summary>
Public Class FrmMain
    Private Sub OpenProject()
        Dim ctl As New MainControl With {
            .Dock = DockStyle.Fill
        }
        ctl.OpenProject(Application.StartupPath & "\project.viktrdb")
        Me.Controls.Add(ctl)
    End Sub
    Private Sub FrmMain_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.KeyPreview = True

        OpenProject()
        WindowHeaderDarkMode1.Apply()
    End Sub
End Class
