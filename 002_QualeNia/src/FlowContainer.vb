' Represents a colored rectangle on the canvas that groups flow graphs and tracks whether it is
' selected or collapsed.
Imports SkiaSharp
Public Class FlowContainer
    Public Property Id As Guid = Guid.NewGuid()
    Public Property Name As String
    Public Property X As Single
    Public Property Y As Single
    Public Property Width As Single
    Public Property Height As Single
    Public Property Backcolor As SKColor
    Public Property IsCollapsed As Boolean = False
    Public Property StoredHeight As Single = 0
    Public Property Graphs As New List(Of FlowGraph)()
    Public Property IsSelected As Boolean

    ''' <summary>
    ''' The copy keeps this Id, but IsCollapsed and StoredHeight are not copied and fall back to
    ''' False and 0.
    ''' </summary>
    Public Function Clone() As FlowContainer
        Dim copy As New FlowContainer() With {
            .Id = Me.Id,
            .Name = Me.Name,
            .X = Me.X,
            .Y = Me.Y,
            .Width = Me.Width,
            .Height = Me.Height,
            .Backcolor = Me.Backcolor,
            .IsSelected = Me.IsSelected
        }
        ' Each graph is cloned rather than shared, so the copy owns separate graph, node and
        ' connection objects.
        For Each graph In Graphs
            copy.Graphs.Add(graph.Clone())
        Next
        Return copy
    End Function
End Class
