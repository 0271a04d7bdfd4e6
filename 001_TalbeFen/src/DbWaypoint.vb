' Holds one waypoint's point and selection flag, and Clone returns a separate instance with both
' values copied.
Imports SkiaSharp

Public Class DbWaypoint

    Public Sub New()
        Me.IsSelected = False
    End Sub

    Public Property IsSelected As Boolean

    Public Property Position As SKPoint

    Public Function Clone() As DbWaypoint
        Return New DbWaypoint With {
            .IsSelected = Me.IsSelected,
            .Position = Me.Position
        }
    End Function

End Class
