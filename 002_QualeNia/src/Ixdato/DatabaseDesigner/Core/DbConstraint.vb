Namespace Ixdato.DatabaseDesigner.Core
''' <summary>
''' Which of the reference fields apply depends on Type, as noted on each property.
''' </summary>
Public Class DbConstraint
    Public Property Name As String

    ''' <summary>
    ''' Type of constraint: FOREIGN KEY, UNIQUE, CHECK
    ''' </summary>
    Public Property Type As ConstraintType

    ''' <summary>
    ''' The local columns this constraint applies to.
    ''' Only the first will be used if the type is CHECK().
    ''' </summary>
    Public Property Columns As New List(Of String)

    ''' <summary>
    ''' The target table that is being referenced.
    ''' Cannot be used if type is CHECK().
    ''' </summary>
    Public Property ReferenceTable As String

    ''' <summary>
    ''' The target table's columns that are being referenced.
    ''' Cannot be used if type is CHECK or UNIQUE.
    ''' </summary>
    Public Property ReferenceColumns As New List(Of String)

    ''' <summary>
    ''' The two lists are copied item by item so the clone and the original can change their columns
    ''' independently.
    ''' </summary>
    Public Function Clone() As DbConstraint
        Dim copy As New DbConstraint With {
            .Name = Me.Name,
            .Type = Me.Type,
            .ReferenceTable = Me.ReferenceTable
        }
        copy.Columns.Clear()
        For Each item As String In Me.Columns
            copy.Columns.Add(item)
        Next
        copy.ReferenceColumns.Clear()
        For Each item As String In Me.ReferenceColumns
            copy.ReferenceColumns.Add(item)
        Next
        Return copy
    End Function
End Class
End Namespace
