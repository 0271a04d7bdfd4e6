' Saves and loads a DbProject as indented UTF-8 JSON through one shared Newtonsoft settings
' object. That object adds converters for SKColor and waypoints and leaves null properties out.
' Saving stamps the version and dates, pushes each relation's label offset into its serialised
' properties, and writes through a temp file. Loading reverses the label step after deserialising.
' Both leave the project with FilePath set and IsDirty cleared.
Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports SkiaSharp

Namespace Ixdato.DatabaseDesigner.Core

    Public Class DbProjectIO

        Private Shared ReadOnly _jsonSettings As JsonSerializerSettings =
            New JsonSerializerSettings() With {
                .Formatting = Formatting.Indented,
                .NullValueHandling = NullValueHandling.Ignore,
                .Converters = New List(Of JsonConverter) From {
                    New SKColorConverter(),
                    New TalbeFen.DbWaypointConverter()
                }
            }

        ''' <summary>
        ''' Passing False to UTF8Encoding means no byte order mark is written at the start of the
        ''' file.
        ''' </summary>
        Private Shared ReadOnly _utf8NoBom As New UTF8Encoding(False)

        '  Save project to file using Newtonsoft.Json
        Public Shared Sub SaveProject(project As DbProject, filePath As String)
            If project Is Nothing Then Throw New ArgumentNullException(NameOf(project))
            If String.IsNullOrWhiteSpace(filePath) Then Throw New ArgumentException("Invalid file path.")

            '  Ensure version + dates are set before saving
            project.Version = "2.0"
            ' DateCreated is set only on the first save, while DateModified changes on every save;
            ' both are stored as UTC text.
            If String.IsNullOrWhiteSpace(project.DateCreated) Then
                project.DateCreated = DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss")
            End If
            project.DateModified = DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss")

            '  Update label offset before saving
            If project.Relations IsNot Nothing Then
                ' This must run before serialising, so the saved JSON carries the current offsets.
                For Each r In project.Relations
                    r.SyncLabelOffsetToProperties()
                Next
            End If

            Dim json As String = JsonConvert.SerializeObject(project, _jsonSettings)

            ' Atomic write: write to temp file then move/replace
            Dim tempPath As String = filePath & ".tmp"
            File.WriteAllText(tempPath, json, _utf8NoBom)

            If File.Exists(filePath) Then
                ' Replace swaps the temp file onto the existing one, and with Nothing as the
                ' backup path no backup copy is kept.
                File.Replace(tempPath, filePath, Nothing)
            Else
                File.Move(tempPath, filePath)
            End If

            project.FilePath = filePath
            project.IsDirty = False
        End Sub

        '  Open project from file using Newtonsoft.Json
        Public Shared Function OpenProject(path As String) As DbProject
            If String.IsNullOrWhiteSpace(path) Then Throw New ArgumentException("Invalid path.")
            If Not File.Exists(path) Then Throw New FileNotFoundException("Project file not found.", path)

            ' Encoding.UTF8 also reads files that were saved with a byte order mark.
            Dim json As String = File.ReadAllText(path, Encoding.UTF8)

            Dim project As DbProject =
                JsonConvert.DeserializeObject(Of DbProject)(json, _jsonSettings)

            ' A file holding only the JSON literal null deserialises to Nothing and is rejected
            ' here.
            If project Is Nothing Then Throw New InvalidDataException("Invalid project file.")

            project.FilePath = path
            project.IsDirty = False

            '  Sync label offset from properties after loading
            If project.Relations IsNot Nothing Then
                For Each r In project.Relations
                    r.SyncLabelOffsetFromProperties()
                Next
            End If

            Return project
        End Function

    End Class

End Namespace
