Imports SkiaSharp

''' <summary>
''' Sticky note on the canvas. A new note gets its own Id and is 220 by 140 in size.
''' </summary>
Public Class DbNote
    Public Property Id As Guid = Guid.NewGuid()
    Public Property X As Single
    Public Property Y As Single
    Public Property Width As Single = 220
    Public Property Height As Single = 140
    Public Property Text As String = ""
    Public Property ZoneId As Guid? = Nothing
    Public Property ZoneScrollIndex As Integer = 0
    Public Property IsSelected As Boolean = False

    ''' <summary>
    ''' Every property is a value or a string, so a member-wise copy is a full one (Id included).
    ''' </summary>
    Public Function Clone() As DbNote
        Return DirectCast(MemberwiseClone(), DbNote)
    End Function
End Class
