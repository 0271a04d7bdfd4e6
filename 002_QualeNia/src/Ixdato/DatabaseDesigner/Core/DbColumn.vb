Imports System.Text

Namespace Ixdato.DatabaseDesigner.Core
Public Class DbColumn
    Public Property Name As String

    Public Property DataType As String

    Public Property Length As Integer

    Public Property NotNull As Boolean

    Public Property AutoIncrement As Boolean

    Public Property IsPrimaryKey As Boolean

    Public Property Flags As String

    Public Property DefaultValue As String

    Public Property Comments As String

    ''' <summary>
    ''' Every property is a string or a value type, so the copy shares nothing that can change.
    ''' </summary>
    Public Function Clone() As DbColumn
        Dim copy As New DbColumn With {
            .Name = Me.Name,
            .DataType = Me.DataType,
            .Length = Me.Length,
            .NotNull = Me.NotNull,
            .AutoIncrement = Me.AutoIncrement,
            .IsPrimaryKey = Me.IsPrimaryKey,
            .Flags = Me.Flags,
            .DefaultValue = Me.DefaultValue,
            .Comments = Me.Comments
        }
        Return copy
    End Function

    ''' <summary>
    ''' Builds one column definition. For example, "id", "INT", Length 11, NotNull and AutoIncrement
    ''' give `id` INT(11) NOT NULL AUTO_INCREMENT. IsPrimaryKey is not written here.
    ''' </summary>
    Public Function GenerateDDL() As String
        Dim sb As New StringBuilder
        sb.Append($"`{Name}` ")
        sb.Append(DataType)

        ' Length check
        sb.Append(If(Length > 0, $"({Length})", ""))

        ' Flags follow the type, except an ON UPDATE clause, which goes after DEFAULT.
        sb.Append(FlagsAfterType())

        ' Nullability
        sb.Append(If(NotNull, " NOT NULL", " NULL"))

        ' AUTO_INCREMENT - only if told so (should only be true for one column)
        sb.Append(If(AutoIncrement, " AUTO_INCREMENT", ""))

        ' Optional values
        If Not String.IsNullOrWhiteSpace(DefaultValue) Then
            ' DefaultValue is inserted as written, so text defaults must carry their own quotes.
            sb.Append(" DEFAULT " & DefaultValue)
        End If
        If FlagsAfterDefault() Then
            sb.Append(" " & Flags)
        End If
        If Not String.IsNullOrWhiteSpace(Comments) Then
            ' Backslashes and single quotes are doubled so the comment stays one SQL string
            ' literal, as written.
            sb.Append(" COMMENT '" & Comments.Replace("\", "\\").Replace("'", "''") & "'")
        End If

        Return sb.ToString()
    End Function

    ''' <summary>
    ''' What GenerateDDL writes right after the type and length: ENUM and SET take their values in
    ''' parentheses, other flags (UNSIGNED, ZEROFILL) follow after a space, and an ON UPDATE clause
    ''' gives "". DatabaseSyncEngine compares the server's column type against this too.
    ''' </summary>
    Friend Function FlagsAfterType() As String
        If String.IsNullOrWhiteSpace(Flags) OrElse FlagsAfterDefault() Then Return ""
        Dim isValueList As Boolean = String.Equals(DataType, "ENUM", StringComparison.OrdinalIgnoreCase) OrElse String.Equals(DataType, "SET", StringComparison.OrdinalIgnoreCase)
        Return If(isValueList, $"({Flags})", " " & Flags)
    End Function

    Private Function FlagsAfterDefault() As Boolean
        Return Flags IsNot Nothing AndAlso Flags.TrimStart().StartsWith("ON UPDATE", StringComparison.OrdinalIgnoreCase)
    End Function
End Class
End Namespace
