Namespace Ixdato.DatabaseDesigner.Core

    ''' <summary>
    ''' With these defaults, a table whose settings were never edited still gets ENGINE, CHARSET and
    ''' COLLATE in its script.
    ''' </summary>
    Public Class DbTableSettings

        Public Property AutoIncrement As Integer = 1

        ''' <summary>
        ''' Character set for the entire table.
        ''' </summary>
        Public Property Charset As String = "utf8mb4"

        ''' <summary>
        ''' Collation for the entire table.
        ''' </summary>
        Public Property Collation As String = "utf8mb4_general_ci"

        ''' <summary>
        ''' Comments (Or "Definition") for the table.
        ''' </summary>
        Public Property Comment As String = ""

        ''' <summary>
        ''' Table engine, default to InnoDB
        ''' </summary>
        Public Property Engine As String = "InnoDB"

        ''' <summary>
        ''' Every member is a string or an Integer, so a member-wise copy shares nothing that can
        ''' change.
        ''' </summary>
        Public Function Clone() As DbTableSettings
            Return New DbTableSettings() With {
                .Engine = Me.Engine,
                .Charset = Me.Charset,
                .Collation = Me.Collation,
                .AutoIncrement = Me.AutoIncrement,
                .Comment = Me.Comment
            }
        End Function
    End Class
End Namespace
