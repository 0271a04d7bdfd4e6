' Represents one box in a flow graph, placed at X and Y, with a default size of 140 by 60 and a
' node type.
Imports SkiaSharp
Imports QualeNia.Ixdato.DatabaseDesigner.Core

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

    ''' <summary>
    ''' Keeps the same Id so that connections in a cloned graph still match. Tag is assigned as is,
    ''' so a reference-type tag stays shared. IsDragging is not copied.
    ''' </summary>
    Public Function Clone() As FlowNode
        Return New FlowNode() With {
            .Id = Id,
            .Title = Title,
            .X = X,
            .Y = Y,
            .Width = Width,
            .Height = Height,
            .Type = Type,
            .BackColor = BackColor,
            .Tag = Tag,
            .IsSelected = IsSelected
        }
    End Function

End Class
