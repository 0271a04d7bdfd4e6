' Links two flow nodes by their Ids and anchors, and carries a decision label and a hover flag.
Imports TalbeFen.Ixdato.DatabaseDesigner.Core

Public Class FlowConnection

    Public Property Id As Guid = Guid.NewGuid()

    Public Property FromNodeId As Guid
    Public Property ToNodeId As Guid

    Public Property FromAnchor As FlowAnchor
    Public Property ToAnchor As FlowAnchor

    Public Property Decision As DecisionType = DecisionType.None
    Public Property IsHovered As Boolean

    Public Function Clone() As FlowConnection
        ' The copy gets a new Id from the property initializer and leaves IsHovered False, while
        ' keeping both node Ids.
        Return New FlowConnection With {
            .FromNodeId = Me.FromNodeId,
            .ToNodeId = Me.ToNodeId,
            .FromAnchor = Me.FromAnchor,
            .ToAnchor = Me.ToAnchor,
            .Decision = Me.Decision
        }
    End Function

End Class
