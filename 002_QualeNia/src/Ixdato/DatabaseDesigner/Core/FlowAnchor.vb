' Four sides for a flow anchor, plus None for no side.
Namespace Ixdato.DatabaseDesigner.Core
Public Enum FlowAnchor
    Top
    Bottom
    Left
    Right
    None
End Enum
End Namespace
