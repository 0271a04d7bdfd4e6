''' <summary>
''' Groups a named set of nodes and the connections between them. Clone gives the graph a new Id,
''' but the nodes keep theirs, so the copied connections still point at them.
''' </summary>
Public Class FlowGraph
    Public Property Id As Guid = Guid.NewGuid()
    Public Property Name As String = "Flow"
    Public Property Nodes As New List(Of FlowNode)
    Public Property Connections As New List(Of FlowConnection)

    Public Function Clone() As FlowGraph

        Dim c As New FlowGraph With {
            .Name = Me.Name
        }

        For Each n In Nodes
            c.Nodes.Add(n.Clone())
        Next

        For Each con In Connections
            c.Connections.Add(con.Clone())
        Next

        Return c
    End Function
End Class
