' Stand-in for the map connection of ADO.NET vNext, the 2006 Entity Data Model preview, which can't
' be had: it runs Entity SQL against the store that the map connection string names, handing the
' storage work on to Npgsql.
Imports System.Data.Common
Imports System.Text.RegularExpressions
Imports Npgsql

Namespace Global.System.Data.Mapping

    Public Class MapConnection
        Implements IDisposable

        Friend ReadOnly StoreConnection As NpgsqlConnection

        ' The map connection string's "provider connection string" part names the store.
        Public Sub New(ByVal connectionString As String)
            Dim builder As New DbConnectionStringBuilder()
            builder.ConnectionString = connectionString
            StoreConnection = New NpgsqlConnection(CStr(builder("provider connection string")))
        End Sub

        Public Sub Open()
            StoreConnection.Open()
        End Sub

        Public Sub Close()
            StoreConnection.Close()
        End Sub

        Public Function CreateCommand() As MapCommand
            Return New MapCommand(StoreConnection.CreateCommand())
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            StoreConnection.Dispose()
        End Sub
    End Class

    Public Class MapCommand
        Friend ReadOnly StoreCommand As NpgsqlCommand

        ' Entity SQL: SELECT VALUE sp FROM Namespace.Container.EntitySet AS sp [WHERE ...] [ORDER BY ...]
        Public Property CommandText As String

        Friend Sub New(ByVal storeCommand As NpgsqlCommand)
            Me.StoreCommand = storeCommand
        End Sub

        ' The entity set becomes its table, and "VALUE sp" all its columns in the table's order, which
        ' is the entity's; the rest of the Entity SQL, @parameters included, is SQL for the store.
        Public Function ExecuteReader(ByVal behavior As CommandBehavior) As DbDataReader
            StoreCommand.CommandText = Regex.Replace(CommandText, "^SELECT VALUE (\w+) FROM (?:\w+\.)*(\w+)", _
                                                     "SELECT $1.* FROM $2", RegexOptions.IgnoreCase)
            Return StoreCommand.ExecuteReader(behavior)
        End Function
    End Class

End Namespace
