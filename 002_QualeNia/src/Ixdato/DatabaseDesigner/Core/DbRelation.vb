' Describes one link between columns of two tables in the diagram, found through the tables' Ids
' and the column names and indexes, together with its drawing state: sides, waypoints, label
' placement, hover and selection. LabelOffset is the SKPoint used at runtime but is left out of
' JSON, while LabelOffsetX and LabelOffsetY are written to it. For the offset to survive a save
' and load, call SyncLabelOffsetToProperties before serializing and SyncLabelOffsetFromProperties
' after deserializing.
Imports SkiaSharp

Namespace Ixdato.DatabaseDesigner.Core
Public Class DbRelation

    Public Sub New()
        ' Each new relation gets its own Guid; Clone overwrites it with the source Id, so a copy
        ' is treated as the same relation.
        Me.Id = Guid.NewGuid()
        Me.IsSelected = False
        Me.LabelOffset = SkiaSharp.SKPoint.Empty
        Me.IsLabelCollapsed = False
        Me.LabelRadius = 20.0F
        Me.Waypoints = New List(Of DbWaypoint)()
    End Sub

    Public Property ConstraintName As String

    Public Property FromColumn As String ' Name of the column in the table
    ''' <summary>
    ''' Holds the column's position alongside FromColumn, which holds its name.
    ''' </summary>
    Public Property FromColumnIndex As Integer

    Public Property FromSide As RelationSide ' --> used for logic and rendering

    Public Property FromTableId As Guid
    Public Property Id As Guid
    Public Property IsHovered As Boolean

    Public Property IsLabelDragging As Boolean

    Public Property IsSelected As Boolean
    <Newtonsoft.Json.JsonIgnore>
    Public Property LabelOffset As SKPoint
    Public Property LabelOffsetX As Single
    Public Property LabelOffsetY As Single

    <Newtonsoft.Json.JsonIgnore>
    Public Property LabelRect As SKRect

    Public Property Name As String

    Public Property ToColumn As String
    Public Property ToColumnIndex As Integer

    Public Property ToSide As RelationSide

    Public Property ToTableId As Guid
    Public Property Type As RelationType
    Public Property IsLabelCollapsed As Boolean  ' -> is a property
    Public Property LabelRadius As Single       ' -> is a property

    Public Property Waypoints As List(Of DbWaypoint)

    Public Function Clone() As DbRelation
        ' The Waypoints list is created new here, so the copy never shares a list with the
        ' original.
        Dim clonedRelation As New DbRelation() With {
            .Id = Me.Id,
            .Name = Me.Name,
            .ConstraintName = Me.ConstraintName,
            .FromTableId = Me.FromTableId,
            .ToTableId = Me.ToTableId,
            .FromColumn = Me.FromColumn,
            .ToColumn = Me.ToColumn,
            .FromColumnIndex = Me.FromColumnIndex,
            .ToColumnIndex = Me.ToColumnIndex,
            .FromSide = Me.FromSide,
            .ToSide = Me.ToSide,
            .Type = Me.Type,
            .IsSelected = Me.IsSelected,
            .IsLabelCollapsed = Me.IsLabelCollapsed,
            .LabelOffset = Me.LabelOffset,
            .IsHovered = Me.IsHovered,
            .LabelRadius = Me.LabelRadius,
            .Waypoints = New List(Of DbWaypoint)()
        }

        ' Clone Waypoints
        For Each wp In Me.Waypoints
            ' Each waypoint goes through its own Clone.
            clonedRelation.Waypoints.Add(wp.Clone())
        Next

        Return clonedRelation
    End Function

    Public Sub SyncLabelOffsetFromProperties()
        ' Update LabelOffset from individual properties
        Me.LabelOffset = New SKPoint(Me.LabelOffsetX, Me.LabelOffsetY)
    End Sub

    Public Sub SyncLabelOffsetToProperties()
        ' Update individual properties from LabelOffset
        Me.LabelOffsetX = Me.LabelOffset.X
        Me.LabelOffsetY = Me.LabelOffset.Y
    End Sub

End Class

End Namespace
