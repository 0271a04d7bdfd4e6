' Kinds of shape a flow node can take, StartEnd through Database.
Namespace Ixdato.DatabaseDesigner.Core
Public Enum FlowNodeType
    StartEnd
    Process
    Decision
    InputOutput
    Connector
    Database
End Enum
End Namespace
