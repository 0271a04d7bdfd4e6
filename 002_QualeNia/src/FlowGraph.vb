''' <summary>
''' Holds a named set of nodes and their connections; Clone copies both lists under a new graph Id,
''' while cloned nodes keep their Ids so the connections still match.
''' </summary>
Public Class FlowGraph

    Public Property Id As Guid = Guid.NewGuid()
    Public Property Name As String = "Flow"

    Public Property Nodes As New List(Of FlowNode)()
    Public Property Connections As New List(Of FlowConnection)()

    Public Function Clone() As FlowGraph
        Dim copy As New FlowGraph With {.Name = Name}

        For Each node In Nodes
            copy.Nodes.Add(node.Clone())
        Next

        For Each conn In Connections
            copy.Connections.Add(conn.Clone())
        Next

        Return copy
    End Function
End Class
