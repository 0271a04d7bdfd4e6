Namespace Ixdato.DatabaseDesigner.Core
''' <summary>
''' None is 0, so the default value means not a decision branch.
''' </summary>
Public Enum DecisionType
    None          ' Generic: not a decision-based connection
    TrueBranch    ' Green: the "true" path
    FalseBranch   ' Red: the "false" path
End Enum
End Namespace
