' Models one table on the diagram: a Guid identity, SQL options, child lists of columns,
' constraints, indexes and relations, rows in StandardInsert, canvas position and size, and an
' optional zone. The constructor creates a new Id, a default Settings object and empty lists.
Option Strict On
Option Explicit On

Imports System
Imports System.Collections.Generic

Namespace Ixdato.DatabaseDesigner.Core

    Public Class DbTable

        Public Property AutoIncrementStart As Integer

        Public Property Charset As String

        Public Property Collation As String
        Public Property Columns As List(Of DbColumn)

        Public Property Comments As String
        Public Property Constraints As List(Of DbConstraint)

        Public Property Id As Guid
        Public Property Indexes As List(Of DbIndex)

        Public Property Name As String

        Public Property PositionX As Single
        Public Property PositionY As Single
        Public Property Relations As List(Of DbRelation)
        Public Property Settings As DbTableSettings
        Public Property StandardInsert As List(Of Dictionary(Of String, String))

        Public Property TableType As String
        Public Property VisualHeight As Integer
        Public Property VisualWidth As Integer

        ''' <summary>
        ''' Nullable, so a table can sit in no zone; when set it holds a DbZone Id.
        ''' </summary>
        Public Property ZoneId As Guid?


        Public Sub New()
            StandardInsert = New List(Of Dictionary(Of String, String))()
            ' DbProject.ReplaceTable finds tables by this Id.
            Id = Guid.NewGuid()
            Settings = New DbTableSettings()
            Columns = New List(Of DbColumn)()
            Relations = New List(Of DbRelation)()
            Constraints = New List(Of DbConstraint)()
            Indexes = New List(Of DbIndex)()
        End Sub
    End Class

End Namespace
