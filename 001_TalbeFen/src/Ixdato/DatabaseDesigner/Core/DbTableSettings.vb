Option Strict On
Option Explicit On

Namespace Ixdato.DatabaseDesigner.Core

    ''' <summary>
    ''' Beschrijft de instellingen (charset, collation, comment, etc.) van een tabel.
    ''' </summary>
    Public Class DbTableSettings
        ' Auto-increment waarde
        Public Property AutoIncrement As Integer = 1

        ' Karakter set
        Public Property Charset As String = "utf8mb4"

        ' Sorteerwijze
        Public Property Collation As String = "utf8mb4_general_ci"

        ' Commentaar
        Public Property Comment As String = ""

        ' Storage engine (bijv. InnoDB, MyISAM)
        Public Property Engine As String = "InnoDB"

    End Class

End Namespace
