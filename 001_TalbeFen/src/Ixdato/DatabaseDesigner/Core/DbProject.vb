' Holds a whole database design project: connection settings for the target server, descriptive
' text, and the lists of tables, relations, zones, notes and flow containers that make up the
' diagram. The constructor gives every setting a default and every list an empty instance, so a
' new project can be filled without null checks. ReplaceTable swaps a table in Tables by matching
' Id.
Option Strict On
Option Explicit On

Imports System.Collections.Generic
Imports Newtonsoft.Json
Imports SkiaSharp

Namespace Ixdato.DatabaseDesigner.Core

    Public Class DbProject
        Public Property CommandTimeout As Integer
        Public Property CompanyName As String
        Public Property ConnectionTimeout As Integer
        Public Property DateCreated As String
        Public Property DateModified As String

        Public Property DbHost As String
        Public Property DbName As String
        Public Property DbPassword As String
        Public Property DbPort As Integer
        Public Property DbUser As String
        Public Property DbUseSSL As Boolean

        Public Property Description As String
        Public Property FilePath As String
        Public Property IsDirty As Boolean
        Public Property Name As String
        Public Property Relations As System.Collections.Generic.List(Of DbRelation)
        Public Property Tables As System.Collections.Generic.List(Of DbTable)
        Public Property Version As String

        Public Property Zones As System.Collections.Generic.List(Of DbZone)
        Public Property Notes As System.Collections.Generic.List(Of DbNote)
        Public Property FlowContainers As System.Collections.Generic.List(Of FlowContainer)


        Public Sub New()
            CommandTimeout = 5
            CompanyName = "Company Name"
            ConnectionTimeout = 15
            DateCreated = ""
            DateModified = ""
            ' 3306 is the standard MySQL port, matching the utf8mb4 and InnoDB defaults used for
            ' table settings.
            DbPort = 3306
            DbUseSSL = False
            Description = ""
            FilePath = ""
            IsDirty = False
            Name = "Project Name"
            Relations = New System.Collections.Generic.List(Of DbRelation)
            Version = "1.0"
            Notes = New List(Of DbNote)
            Tables = New List(Of DbTable)
            Zones = New List(Of DbZone)
            Relations = New List(Of DbRelation)
            FlowContainers = New List(Of FlowContainer)
        End Sub

        ''' <summary>
        ''' Vervang een tabel in DbProject.Tables
        ''' </summary>
        Public Sub ReplaceTable(original As DbTable, updated As DbTable)
            ' A null argument ends the call silently, without throwing and without changing
            ' Tables.
            If original Is Nothing OrElse updated Is Nothing Then Return

            ' Vind index van original
            Dim index As Integer = -1
            For i As Integer = 0 To Tables.Count - 1
                ' The match is by Id, not by reference, so original can be a separate copy of the
                ' stored table; the search stops at the first match.
                If Tables(i).Id = original.Id Then
                    index = i
                    Exit For
                End If
            Next

            ' Als gevonden, vervang
            If index >= 0 Then
                ' The updated table takes the old one's position, so order is kept: with Tables
                ' [A, B, C] and original carrying B's Id, index is 1 and the result is [A,
                ' updated, C]. If no Id matches, nothing is added.
                Tables(index) = updated
            End If
        End Sub


    End Class

End Namespace
