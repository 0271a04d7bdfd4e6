' Index kinds: primary, unique, plain, full-text and spatial.
Namespace Ixdato.DatabaseDesigner.Core
Public Enum IndexType
    Primary
    Unique
    Index
    FullText
    Spatial
End Enum
End Namespace
