' Kinds of table constraint: primary key, foreign key, unique, check.
Namespace Ixdato.DatabaseDesigner.Core
Public Enum ConstraintType
    PrimaryKey
    ForeignKey
    Unique
    Check
End Enum
End Namespace
