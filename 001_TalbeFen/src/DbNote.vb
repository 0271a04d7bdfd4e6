''' <summary>
''' Plain data for a sticky note: each instance gets a fresh Guid, a default 220 by 140 size, empty
''' text and an optional owning zone.
''' </summary>
Public Class DbNote

    Public Sub New()
        Id = Guid.NewGuid()
    End Sub

    Public Property Id As Guid

    Public Property X As Single
    Public Property Y As Single

    Public Property Width As Single = 220
    Public Property Height As Single = 140

    Public Property Text As String = ""
    Public Property ZoneId As Guid? = Nothing

    ' Per-zone scroll state
    Public Property ZoneScrollIndex As Integer = 0
    Public Property IsSelected As Boolean = False

End Class
