Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports SkiaSharp
Imports System.Globalization
Public Class SKColorConverter
    Inherits JsonConverter(Of SKColor)

    Public Overrides Function ReadJson(reader As JsonReader, objectType As Type, existingValue As SKColor, hasExistingValue As Boolean, serializer As JsonSerializer) As SKColor
        If reader.TokenType = JsonToken.String Then
            Dim colorString As String = reader.Value.ToString().Trim()

            ' Check if it's in numeric format (e.g., "255, 0, 0")
            If colorString.Contains(",") Then
                Dim parts As String() = colorString.Split(","c)
                ' Any other comma count falls through to the name lookup.
                If parts.Length = 3 Then
                    ' Each part must be 0 to 255, or Byte.Parse throws its own exception rather
                    ' than JsonSerializationException.
                    Dim r As Byte = Byte.Parse(parts(0).Trim(), CultureInfo.InvariantCulture)
                    Dim g As Byte = Byte.Parse(parts(1).Trim(), CultureInfo.InvariantCulture)
                    Dim b As Byte = Byte.Parse(parts(2).Trim(), CultureInfo.InvariantCulture)
                    Return New SKColor(r, g, b, 255)
                End If
            End If

            ' Otherwise, assume it's a named color (like "Black" or "Red")
            Try
                ' Color.FromName does not throw for an unknown name; it returns all-zero
                ' components, so such text reads as fully transparent black.
                Dim color As Drawing.Color = Drawing.Color.FromName(colorString)
                Return New SKColor(color.R, color.G, color.B, color.A)
            Catch
            End Try
            Throw New JsonSerializationException("Invalid color string format.")

        ElseIf reader.TokenType = JsonToken.StartObject Then
            ' Handle reading from object {A, R, G, B}
            Dim jsonObject As JObject = JObject.Load(reader)

            ' These field names match what WriteJson writes, so written colors read back
            ' unchanged.
            Dim a As Byte = CByte(jsonObject("A")) ' Explicit cast to Byte
            Dim r As Byte = CByte(jsonObject("R")) ' Explicit cast to Byte
            Dim g As Byte = CByte(jsonObject("G")) ' Explicit cast to Byte
            Dim b As Byte = CByte(jsonObject("B")) ' Explicit cast to Byte

            Return New SKColor(r, g, b, a)

        ElseIf reader.TokenType = JsonToken.Integer Then
            ' Handle reading from a 32-bit integer, signed or unsigned (the reader gives a Long, and
            ' an opaque color as an unsigned number does not fit an Integer)
            Dim argb As Long = CLng(reader.Value)
            ' Shifting a negative (signed) value copies the sign bit, so each byte is masked with
            ' &HFF; e.g. &H80FF0000 gives A=128, R=255, G=0, B=0.
            Dim a As Byte = CByte((argb >> 24) And &HFF)
            Dim r As Byte = CByte((argb >> 16) And &HFF)
            Dim g As Byte = CByte((argb >> 8) And &HFF)
            Dim b As Byte = CByte(argb And &HFF)
            Return New SKColor(r, g, b, a)
        Else
            Throw New JsonSerializationException("Unsupported color format.")
        End If
    End Function

    Public Overrides Sub WriteJson(writer As JsonWriter, value As SKColor, serializer As JsonSerializer)
        writer.WriteStartObject()
        writer.WritePropertyName("A")
        writer.WriteValue(value.Alpha)
        writer.WritePropertyName("R")
        writer.WriteValue(value.Red)
        writer.WritePropertyName("G")
        writer.WriteValue(value.Green)
        writer.WritePropertyName("B")
        writer.WriteValue(value.Blue)
        writer.WriteEndObject()
    End Sub
End Class
