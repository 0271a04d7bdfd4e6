' Describes a named, coloured box on the canvas that holds flow graphs. It can be collapsed, with
' StoredHeight keeping its expanded height.
Imports SkiaSharp

Public Class FlowContainer

#Region " Properties "

    Public Property Id As Guid = Guid.NewGuid()
    Public Property Name As String
    Public Property X As Single
    Public Property Y As Single
    Public Property Width As Single
    Public Property Height As Single
    Public Property Backcolor As SKColor

    Public Property IsCollapsed As Boolean = False
    Public Property StoredHeight As Single = 0

    Public Property Graphs As New List(Of FlowGraph)

    Public Property IsSelected As Boolean

#End Region

#Region " Clone "

    Public Function Clone() As FlowContainer
        ' The copy keeps the same Id but leaves IsCollapsed False and StoredHeight 0, so a clone
        ' is never marked collapsed.
        Dim c As New FlowContainer With {
            .Id = Me.Id,
            .Name = Me.Name,
            .X = Me.X,
            .Y = Me.Y,
            .Width = Me.Width,
            .Height = Me.Height,
            .Backcolor = Me.Backcolor,
            .IsSelected = Me.IsSelected
        }

        ' FlowGraph.Clone gives each copied graph a new Id, while the nodes inside keep theirs.
        For Each g In Me.Graphs
            c.Graphs.Add(g.Clone())
        Next

        Return c
    End Function

#End Region

End Class
