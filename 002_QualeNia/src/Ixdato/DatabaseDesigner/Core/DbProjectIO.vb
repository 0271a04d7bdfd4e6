Imports System.IO
Imports System.Text
Imports Newtonsoft.Json
Imports SkiaSharp

Namespace Ixdato.DatabaseDesigner.Core

''' <summary>
''' Provides methods to save and open database projects stored as .ixdatoDb files.
''' The file format consists of a single JSON object.
''' </summary>
Public Class DbProjectIO

    ''' <summary>
    ''' The same settings are used for saving and loading, so SKColor and waypoint values go through
    ''' the same converters both ways. Null properties are left out of the file, so on load they
    ''' keep their initializer defaults.
    ''' </summary>
    Private Shared ReadOnly _jsonSettings As New JsonSerializerSettings With {
        .Formatting = Formatting.Indented,
        .NullValueHandling = NullValueHandling.Ignore,
        .Converters = New List(Of JsonConverter) From {
            New SKColorConverter(),
            New DbWaypointConverter()
        }
    }

    ''' <summary>
    ''' The file is written without a BOM. Loading with Encoding.UTF8 reads it either way.
    ''' </summary>
    Private Shared ReadOnly _utf8NoBom As New UTF8Encoding(encoderShouldEmitUTF8Identifier:=False)

    ''' <summary>
    ''' Saves the project as a JSON file at the specified file path.
    ''' This method updates <see cref="DbProject.Version"/> to "2.0".
    ''' </summary>
    Public Shared Sub SaveProject(project As DbProject, filePath As String)
        If project Is Nothing Then
            Throw New ArgumentNullException(NameOf(project))
        End If
        If String.IsNullOrWhiteSpace(filePath) Then
            Throw New ArgumentException("Invalid file path.")
        End If

        ' Always write the current version.
        project.Version = "2.0"

        ' Fill in timestamps if they are missing.
        If String.IsNullOrWhiteSpace(project.DateCreated) Then
            project.DateCreated = DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss")
        End If
        project.DateModified = DateTime.UtcNow.ToString("yyyy-MM-dd HH:mm:ss")

        ' Sync runtime LabelOffset fields to serializable Label*OffsetX/Y properties
        ' before serialization — LabelOffset is [JsonIgnore] and will NOT survive the round-trip.
        If project.Relations IsNot Nothing Then
            For Each rel In project.Relations
                rel.SyncLabelOffsetToProperties()
            Next
        End If

        Dim json As String = JsonConvert.SerializeObject(project, _jsonSettings)
        ' Write to a temp file first, then move it into place.
        Dim tempPath = filePath & ".tmp"
        ' The temp file sits beside the target. If the write fails, the existing project file is
        ' left untouched.
        File.WriteAllText(tempPath, json, _utf8NoBom)

        If File.Exists(filePath) Then
            ' File.Replace avoids the gap between a Delete and a Move.
            File.Replace(tempPath, filePath, Nothing)
        Else
            ' File.Move throws if the destination exists, so it is only used when no file is there
            ' yet.
            File.Move(tempPath, filePath)
        End If

        ' FilePath and IsDirty change only after the file is fully in place. Any exception above
        ' leaves them as they were.
        project.FilePath = filePath
        project.IsDirty = False
    End Sub


    ''' <summary>
    ''' Opens a project from the specified .ixdatoDb file.
    ''' The JSON file is deserialized into a DbProject.
    ''' </summary>
    Public Shared Function OpenProject(path As String) As DbProject
        If String.IsNullOrWhiteSpace(path) Then
            Throw New ArgumentException("Invalid path.")
        End If
        If Not File.Exists(path) Then
            Throw New FileNotFoundException("Project file not found.", path)
        End If

        Dim json As String = File.ReadAllText(path, Encoding.UTF8)

        Dim project = JsonConvert.DeserializeObject(Of DbProject)(json, _jsonSettings)
        ' DeserializeObject returns Nothing for empty or "null" content.
        If project Is Nothing Then
            Throw New InvalidDataException("Invalid project file.")
        End If

        project.FilePath = path
        project.IsDirty = False

        ' Restore runtime LabelOffset vectors from the serialized Label*OffsetX/Y properties.
        If project.Relations IsNot Nothing Then
            For Each rel In project.Relations
                rel.SyncLabelOffsetFromProperties()
            Next
        End If

        Return project
    End Function

End Class
End Namespace
