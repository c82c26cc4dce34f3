' Stand-in for the outside database layer DI5_DB: opens a connection to SQL Server (through
' System.Data.SqlClient) or MySQL (through MySqlConnector), with only the members the library
' calls. No Oracle client can be had on these machines, so the Oracle type is a plain stand-in
' that always refuses.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports MySqlConnector

Namespace DI5_DB
    Public Enum DBServerType
        SqlServer
        Oracle
        MySql
    End Enum

    Public Class DataBase
        Implements IDisposable

        Friend ReadOnly Connection As DbConnection

        ''' <summary>
        ''' Opens the connection and throws when the server does not answer or refuses. For MySQL
        ''' the server is "host:port"; an empty port means the default one.
        ''' </summary>
        Public Sub New(ByVal serverType As DBServerType, ByVal databaseName As String, ByVal password As String, ByVal server As String, ByVal userId As String)
            Select Case serverType
                Case DBServerType.SqlServer
                    Connection = New SqlConnection(New SqlConnectionStringBuilder With {.DataSource = server, .InitialCatalog = databaseName, .UserID = userId, .Password = password}.ConnectionString)
                Case DBServerType.MySql
                    Dim hostAndPort As String() = server.Split(":"c)
                    Dim builder As New MySqlConnectionStringBuilder With {.Server = hostAndPort(0), .Database = databaseName, .UserID = userId, .Password = password}
                    If hostAndPort.Length > 1 AndAlso hostAndPort(1) <> "" Then builder.Port = CUInt(hostAndPort(1))
                    Connection = New MySqlConnection(builder.ConnectionString)
                Case Else
                    Throw New NotSupportedException("No Oracle client is available on this machine.")
            End Select
            Try
                Connection.Open()
            Catch
                Connection.Dispose()
                Throw
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub
    End Class
End Namespace
