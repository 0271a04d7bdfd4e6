Imports Newtonsoft.Json
Imports SkiaSharp

''' <summary>
''' A zone area drawn on the canvas: a rounded rectangle (BaseRect, local to Position) with a title
''' band, minus the rectangles cut out of it. SKRect and SKPoint stay out of the JSON (an SKRect
''' refers to itself through Standardized); their numbers are saved as plain arrays instead.
''' </summary>
Public Class ZoneBlock

    Public Property Title As String = "Zone"
    Public Property Color As SKColor = SKColors.SteelBlue
    Public Property CornerRadius As Single = 12

    <JsonIgnore>
    Public Property Position As SKPoint

    <JsonIgnore>
    Public Property BaseRect As SKRect

    <JsonIgnore>
    Public Property SubtractRects As New List(Of SKRect)

    <JsonProperty("Position")>
    Private Property PositionValues As Single()
        Get
            Return {Position.X, Position.Y}
        End Get
        Set(value As Single())
            Position = New SKPoint(value(0), value(1))
        End Set
    End Property

    <JsonProperty("BaseRect")>
    Private Property BaseRectValues As Single()
        Get
            Return RectValues(BaseRect)
        End Get
        Set(value As Single())
            BaseRect = New SKRect(value(0), value(1), value(2), value(3))
        End Set
    End Property

    <JsonProperty("SubtractRects")>
    Private Property SubtractRectValues As Single()()
        Get
            Return SubtractRects.Select(AddressOf RectValues).ToArray()
        End Get
        Set(value As Single()())
            SubtractRects = value.Select(Function(v) New SKRect(v(0), v(1), v(2), v(3))).ToList()
        End Set
    End Property

    Private Shared Function RectValues(r As SKRect) As Single()
        Return {r.Left, r.Top, r.Right, r.Bottom}
    End Function

    Public Function Clone() As ZoneBlock
        Return New ZoneBlock With {
            .Title = Me.Title,
            .Color = Me.Color,
            .CornerRadius = Me.CornerRadius,
            .Position = Me.Position,
            .BaseRect = Me.BaseRect,
            .SubtractRects = New List(Of SKRect)(Me.SubtractRects)
        }
    End Function

End Class
