''' <summary>
''' Holds one canvas menu entry: its action, text, title or separator flags, current and target
''' hover alpha, and optional color.
''' </summary>
Public Class CanvasMenuItem
    Public Property Action As Action
    Public Property HoverAlpha As Byte = 0
    Public Property IsHovered As Boolean
    Public Property IsTitle As Boolean
    Public Property IsSeparator As Boolean
    Public Property TargetHoverAlpha As Byte = 0
    Public Property Text As String
    Public Property ZoneColor As SkiaSharp.SKColor?
End Class
