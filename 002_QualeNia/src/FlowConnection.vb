' Describes a directed link between two flow nodes, found by their Guid Ids, with an anchor at
' each end and a decision defaulting to None.
Imports QualeNia.Ixdato.DatabaseDesigner.Core

Public Class FlowConnection
    Public Property Id As Guid = Guid.NewGuid()
    Public Property FromNodeId As Guid
    Public Property ToNodeId As Guid
    Public Property FromAnchor As Ixdato.DatabaseDesigner.Core.FlowAnchor
    Public Property ToAnchor As Ixdato.DatabaseDesigner.Core.FlowAnchor
    Public Property Decision As DecisionType = DecisionType.None
    Public Property IsHovered As Boolean

    ''' <summary>
    ''' Copies the endpoints, anchors and decision but not Id or IsHovered, so the copy gets a fresh
    ''' Guid and starts unhovered.
    ''' </summary>
    Public Function Clone() As FlowConnection
        Return New FlowConnection() With {
            .FromNodeId = FromNodeId,
            .ToNodeId = ToNodeId,
            .FromAnchor = FromAnchor,
            .ToAnchor = ToAnchor,
            .Decision = Decision
        }
    End Function
End Class
