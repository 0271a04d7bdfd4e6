' Describes one relation between two tables, naming each end by table Guid, column name and index,
' and side, plus the relation type and drawing waypoints. LabelOffset and LabelRect are skipped by
' Json.NET, so LabelOffsetX and LabelOffsetY carry the label position in saved data. Call
' SyncLabelOffsetToProperties before saving and SyncLabelOffsetFromProperties after loading, or
' the stored offset goes stale.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic
Imports Newtonsoft.Json
Imports SkiaSharp

Namespace Ixdato.DatabaseDesigner.Core

    ''' <summary>
    ''' Geserialiseerd model voor een relatie tussen twee tabellen
    ''' </summary>
    Public Class DbRelation
        Public Sub New()
            Waypoints = New List(Of DbWaypoint)()
            ' Json.NET sets stored properties after this constructor runs, so a loaded relation
            ' keeps its saved Id instead of this new one.
            Id = Guid.NewGuid()
            IsSelected = False
            LabelOffset = SKPoint.Empty
        End Sub

        Public Property ConstraintName As String
        Public Property FromColumn As String
        Public Property FromColumnIndex As Integer
        Public Property FromSide As RelationSide
        Public Property FromTableId As Guid
        Public Property Id As Guid
        ''' <summary>
        ''' These view flags are not marked JsonIgnore, so they are written out with the relation.
        ''' </summary>
        Public Property IsHovered As Boolean
        Public Property IsLabelDragging As Boolean
        Public Property IsSelected As Boolean

        <JsonIgnore()>
        Public Property LabelOffset As SKPoint

        Public Property LabelOffsetX As Single
        Public Property LabelOffsetY As Single

        <JsonIgnore()>
        Public Property LabelRect As SKRect

        Public Property Name As String
        Public Property ToColumn As String
        Public Property ToColumnIndex As Integer
        Public Property ToSide As RelationSide
        Public Property ToTableId As Guid
        Public Property Type As RelationType
        Public Property Waypoints As List(Of DbWaypoint)


        Public Sub SyncLabelOffsetFromProperties()
            ' With LabelOffsetX 12 and LabelOffsetY -4, LabelOffset becomes (12, -4).
            LabelOffset = New SKPoint(LabelOffsetX, LabelOffsetY)
        End Sub

        Public Sub SyncLabelOffsetToProperties()
            LabelOffsetX = LabelOffset.X
            LabelOffsetY = LabelOffset.Y
        End Sub
    End Class

End Namespace
