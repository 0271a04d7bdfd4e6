' Builds a MySQL connection string from the public settings and tries opening a connection with
' it; both methods reread the properties on each call.
Imports MySql.Data.MySqlClient


Namespace Ixdato.DatabaseDesigner.Core
Public Class DbConnectionManager
    Public Property Host As String
    Public Property Port As Integer = 3306
    Public Property Username As String
    Public Property Password As String
    Public Property Database As String

    Public Function GetConnectionString() As String
        ' Null settings become empty strings; Preferred uses SSL when the server offers it.
        Dim builder As New MySqlConnectionStringBuilder With {
            .Server = If(Host, String.Empty),
            .Port = CUInt(Port),
            .Database = If(Database, String.Empty),
            .UserID = If(Username, String.Empty),
            .Password = If(Password, String.Empty),
            .SslMode = MySqlSslMode.Preferred
        }
        Return builder.ConnectionString
    End Function

    ''' <summary>
    ''' Any exception, such as a negative Port failing CUInt, yields False instead of propagating.
    ''' </summary>
    Public Function TestConnection() As Boolean
        Try
            Using conn As New MySqlConnection(GetConnectionString())
                conn.Open()
                Return conn.State = ConnectionState.Open
            End Using
        Catch
            Return False
        End Try
    End Function
End Class
End Namespace
