Imports SkiaSharp

''' <summary>
''' Edits a zone's name and colour.
''' </summary>
Public Class FrmAddZone

    ''' <summary>
    ''' Nothing asks for a new zone. On OK a new DbZone is returned; an edited zone keeps its Id
    ''' and alpha, and the passed-in zone is left untouched. Cancel or closing returns Nothing.
    ''' </summary>
    Public Function ShowMe(zone As DbZone) As DbZone
        ' The default instance is reused, so the name and colour of an earlier use are reset here.
        Dim alpha As Byte = 255
        If zone Is Nothing Then
            Me.Text = "Add Zone"
            TxtName.Text = ""
            HsvColorPicker1.SelectedColor = Color.FromArgb(0, 122, 204)
        Else
            Me.Text = "Edit Zone"
            TxtName.Text = zone.Name
            HsvColorPicker1.SelectedColor = Color.FromArgb(zone.Color.Red, zone.Color.Green, zone.Color.Blue)
            alpha = zone.Color.Alpha
        End If
        UpdateState()

        If Me.ShowDialog() <> DialogResult.OK Then Return Nothing

        Dim c As Color = HsvColorPicker1.SelectedColor
        Dim result As New DbZone With {
            .Name = TxtName.Text.Trim(),
            .Color = New SKColor(c.R, c.G, c.B, alpha)
        }
        If zone IsNot Nothing Then result.Id = zone.Id
        Return result
    End Function

    Private Sub UpdateState() Handles HsvColorPicker1.ColorChanged
        PnlPreview.BackColor = HsvColorPicker1.SelectedColor
    End Sub
End Class
