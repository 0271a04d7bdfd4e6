Imports TalbeFen.Ixdato.DatabaseDesigner.Core

''' <summary>
''' Shared state: every designer in the process sees the same copied tables and relations until
''' Clear is called.
''' </summary>
Public Class DesignerClipboard
    Public Shared Relations As New List(Of DbRelation)
    Public Shared Tables As New List(Of DbTable)

    ' Returns True if any data has been copied
    Public Shared ReadOnly Property HasData As Boolean
        Get
            Return Tables.Count > 0 OrElse Relations.Count > 0
        End Get
    End Property

    ' Resets the clipboard state
    Public Shared Sub Clear()
        Tables.Clear()
        Relations.Clear()
    End Sub

End Class
