' Relation cardinalities: one-to-one, one-to-many and many-to-many.
Namespace Ixdato.DatabaseDesigner.Core
Public Enum RelationType
    OneToOne
    OneToMany
    ManyToMany
End Enum
End Namespace
