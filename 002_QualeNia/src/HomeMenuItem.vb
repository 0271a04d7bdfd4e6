''' <summary>
''' One entry of the Home page menu: an icon and a caption in one row. A click anywhere on it,
''' the icon or the caption raises LabelMouseClick.
''' </summary>
Public Class HomeMenuItem

    Public Event LabelMouseClick As MouseEventHandler

    Public Property LabelImage As Image
        Get
            Return PictureBox1.Image
        End Get
        Set(value As Image)
            PictureBox1.Image = value
        End Set
    End Property

    Public Property LabelText As String
        Get
            Return Label1.Text
        End Get
        Set(value As String)
            Label1.Text = value
        End Set
    End Property

    Private Sub Part_MouseClick(sender As Object, e As MouseEventArgs) Handles Me.MouseClick, PictureBox1.MouseClick, Label1.MouseClick
        RaiseEvent LabelMouseClick(Me, e)
    End Sub
End Class
