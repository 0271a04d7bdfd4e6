' A flow node's box, with a title, position, size, colour, type and an arbitrary Tag, plus
' selection and drag flags.
Imports SkiaSharp
Imports TalbeFen.Ixdato.DatabaseDesigner.Core

Public Class FlowNode

    Public Property Id As Guid = Guid.NewGuid()

    Public Property Title As String = "Node"

    Public Property X As Single
    Public Property Y As Single
    Public Property Width As Integer = 140
    Public Property Height As Integer = 60

    Public Property BackColor As SKColor

    Public Property Tag As Object

    Public Property Type As FlowNodeType

    Public Property IsSelected As Boolean
    Public Property IsDragging As Boolean

    Public Function Clone() As FlowNode
        ' The clone keeps the same Id, which lets cloned connections find it, and it always starts
        ' with IsDragging False.
        Return New FlowNode With {
            .Id = Me.Id,
            .Title = Me.Title,
            .X = Me.X,
            .Y = Me.Y,
            .Width = Me.Width,
            .Height = Me.Height,
            .Type = Me.Type,
            .BackColor = Me.BackColor,
            .Tag = Me.Tag,
            .IsSelected = Me.IsSelected
        }
    End Function

End Class
