' Stand-in for the outside query layer's QueryBase, with only the member the library calls: it
' lists the databases kept in the table Available_Databases (Available_Databases.sql beside it).
Imports DI5_DB

Namespace Devinfo.Userinterface.Queries
    Public Class QueryBase
        ''' <summary>
        ''' Type codes as in Utility.ConnectDB: 0 and 4 SQL Server, 2 Oracle, 3 MySQL ("server:port").
        ''' One row a listed database, with the columns AvlDB_Name and AvlDB_Prefix. Failures
        ''' propagate to the caller.
        ''' </summary>
        Public Shared Function GetDataBases(ByVal dataType As Integer, ByVal databaseName As String, ByVal password As String, ByVal server As String, ByVal userId As String, ByVal flag As Boolean) As DataView
            Dim serverType As DBServerType
            Select Case dataType
                Case 0, 4
                    serverType = DBServerType.SqlServer
                Case 2
                    serverType = DBServerType.Oracle
                Case 3
                    serverType = DBServerType.MySql
                Case Else
                    Throw New ArgumentException("Unknown server type " & dataType)
            End Select
            Dim table As New DataTable("Available_Databases")
            Using db As New DataBase(serverType, databaseName, password, server, userId)
                Using command As IDbCommand = db.Connection.CreateCommand()
                    command.CommandText = "SELECT AvlDB_Name, AvlDB_Prefix FROM Available_Databases"
                    Using reader As IDataReader = command.ExecuteReader()
                        table.Load(reader)
                    End Using
                End Using
            End Using
            Return table.DefaultView
        End Function
    End Class
End Namespace
