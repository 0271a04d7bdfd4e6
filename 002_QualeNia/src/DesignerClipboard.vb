''' <summary>
''' Keeps copied tables and relations in two lists shared across the application; HasData is true if
''' either list has an item, and Clear empties both.
''' </summary>
Public Class DesignerClipboard
    Public Shared Relations As New List(Of Ixdato.DatabaseDesigner.Core.DbRelation)()
    Public Shared Tables As New List(Of Ixdato.DatabaseDesigner.Core.DbTable)()

    Public Shared ReadOnly Property HasData As Boolean
        Get
            Return Tables.Count > 0 OrElse Relations.Count > 0
        End Get
    End Property

    Public Shared Sub Clear()
        Tables.Clear()
        Relations.Clear()
    End Sub
End Class
