' Reads waypoints from JSON in either of two shapes and always writes them back as an object. A
' string such as "10.5, 20" becomes a point with selection cleared. An object with Position and
' IsSelected is read field by field, and any missing field keeps its default.
Imports System.Globalization
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SkiaSharp

Public Class DbWaypointConverter
    Inherits JsonConverter(Of DbWaypoint)

    Public Overrides Function ReadJson(reader As JsonReader, objectType As Type, existingValue As DbWaypoint, hasExistingValue As Boolean, serializer As JsonSerializer) As DbWaypoint

        '  Accept string format
        If reader.TokenType = JsonToken.String Then
            ' The invariant culture makes the dot the decimal separator, so the comma only splits
            ' X from Y.
            Dim str As String = reader.Value.ToString()
            Dim parts = str.Split(","c)
            ' Any other part count, as with "1,2,3", falls past the object check and throws.
            If parts.Length = 2 Then
                Return New DbWaypoint With {
                .Position = New SKPoint(
                Single.Parse(parts(0).Trim(), CultureInfo.InvariantCulture),
                Single.Parse(parts(1).Trim(), CultureInfo.InvariantCulture)),
                .IsSelected = False}
            End If
        End If

        '  Accept object format
        If reader.TokenType = JsonToken.StartObject Then
            Dim obj As JObject = JObject.Load(reader)
            Dim wp As New DbWaypoint()
            '  Load position
            If obj("Position") IsNot Nothing Then
                wp.Position = New SKPoint(CSng(obj("Position")("X")), CSng(obj("Position")("Y")))
            End If
            '  Load only selection state
            If obj("IsSelected") IsNot Nothing Then
                wp.IsSelected = CBool(obj("IsSelected"))
            End If
            Return wp
        End If

        ' Reached for numbers, arrays and other tokens, and for strings that do not split into
        ' exactly two parts.
        Throw New JsonSerializationException("Invalid waypoint format.")
    End Function

    Public Overrides Sub WriteJson(writer As JsonWriter, value As DbWaypoint, serializer As JsonSerializer)
        writer.WriteStartObject()

        '  Save position
        writer.WritePropertyName("Position")
        writer.WriteStartObject()
        writer.WritePropertyName("X")
        writer.WriteValue(value.Position.X)
        writer.WritePropertyName("Y")
        writer.WriteValue(value.Position.Y)
        writer.WriteEndObject()

        '  Save only selection state
        writer.WritePropertyName("IsSelected")
        writer.WriteValue(value.IsSelected)

        writer.WriteEndObject()
    End Sub

End Class
