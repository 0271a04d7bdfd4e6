Imports SkiaSharp

''' <summary>
''' Saved through DbWaypointConverter as a Position object plus IsSelected.
''' </summary>
Public Class DbWaypoint

    Public Sub New()
        Me.IsSelected = False
    End Sub

    Public Property IsSelected As Boolean

    Public Property Position As SKPoint

End Class
