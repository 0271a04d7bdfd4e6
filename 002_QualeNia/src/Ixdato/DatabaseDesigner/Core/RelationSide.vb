' Which of two sides, Left or Right, a relation uses.
Namespace Ixdato.DatabaseDesigner.Core
Public Enum RelationSide
    Left
    Right
End Enum

End Namespace
