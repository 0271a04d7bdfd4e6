Namespace Ixdato.DatabaseDesigner.Core
Public Class DbIndex
    Public Property Name As String
    Public Property IndexType As IndexType

    ''' <summary>
    ''' The local columns this index applies to.
    ''' Cannot be more than one if type is CHECK()
    ''' </summary>
    Public Property Columns As New List(Of String)

    ''' <summary>
    ''' Columns is copied item by item, so editing the clone's list never changes the original's.
    ''' </summary>
    Public Function Clone() As DbIndex
        Dim copy As New DbIndex With {
            .Name = Me.Name,
            .IndexType = Me.IndexType
        }
        For Each col As String In Me.Columns
            copy.Columns.Add(col)
        Next
        Return copy
    End Function
End Class
End Namespace
