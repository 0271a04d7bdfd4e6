Namespace Ixdato.DatabaseDesigner.Core
''' <summary>
''' Values number implicitly from zero; reordering members changes them.
''' </summary>
Public Enum RelationType
    OneToOne
    OneToMany
    ManyToMany
End Enum

Public Enum FlowNodeType
    StartEnd
    Process
    Decision
    InputOutput
    Connector
    Database
End Enum

''' <summary>
''' None is last, so an unset FlowAnchor defaults to Top (zero), not None.
''' </summary>
Public Enum FlowAnchor
    Top
    Bottom
    Left
    Right
    None
End Enum
''' <summary>
''' Describes how a particular side of a relation connects to the table and/or column.
''' </summary>
Public Enum RelationSide
    Left
    Right
End Enum

''' <summary>
''' The kind of constraint applied to a column or table.
''' </summary>
Public Enum ConstraintType
    PrimaryKey
    ForeignKey
    Unique
    Check
End Enum

''' <summary>
''' The kind of index (or index-like structure) associated with a table.
''' </summary>
Public Enum IndexType
    Primary
    Unique
    Index
    FullText
    Spatial
End Enum

''' <summary>
''' None is zero, so an unset DecisionType defaults to no branch.
''' </summary>
Public Enum DecisionType
    None
    TrueBranch
    FalseBranch
End Enum
End Namespace
