Imports SkiaSharp

''' <summary>
''' Edits a zone's name and colour.
''' </summary>
Public Class FrmAddZone

    ''' <summary>
    ''' Nothing asks for a new zone. On OK a new DbZone is returned; an edited zone keeps its Id
    ''' and alpha, and the passed-in zone is left untouched. Cancel or closing returns Nothing.
    ''' </summary>
    Public Shared Function ShowMe(zone As DbZone) As DbZone
        Using frm As New FrmAddZone
            Dim alpha As Byte = 255
            If zone Is Nothing Then
                frm.Text = "Add Zone"
                frm.HsvColorPicker1.SelectedColor = Color.FromArgb(0, 122, 204)
            Else
                frm.Text = "Edit Zone"
                frm.TxtName.Text = zone.Name
                frm.HsvColorPicker1.SelectedColor = Color.FromArgb(zone.Color.Red, zone.Color.Green, zone.Color.Blue)
                alpha = zone.Color.Alpha
            End If
            frm.UpdateState()

            If frm.ShowDialog() <> DialogResult.OK Then Return Nothing

            Dim c As Color = frm.HsvColorPicker1.SelectedColor
            Dim result As New DbZone With {
                .Name = frm.TxtName.Text.Trim(),
                .Color = New SKColor(c.R, c.G, c.B, alpha)
            }
            If zone IsNot Nothing Then result.Id = zone.Id
            Return result
        End Using
    End Function

    Private Sub UpdateState() Handles TxtName.TextChanged, HsvColorPicker1.ColorChanged
        PnlPreview.BackColor = HsvColorPicker1.SelectedColor
    End Sub
End Class
