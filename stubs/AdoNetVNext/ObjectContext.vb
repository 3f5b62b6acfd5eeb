' Stand-in for the object services of ADO.NET vNext, the 2006 Entity Data Model preview, which can't
' be had: a context runs Entity SQL through a map connection, makes entities of the rows, keeps those
' it tracks and writes their changes back with SaveChanges.
Imports System.Data.Common
Imports System.Data.Mapping
Imports System.Reflection

Namespace Global.System.Data.Objects

    Public Enum MergeOption
        AppendOnly
        OverwriteChanges
        NoTracking
    End Enum

    Public Class QueryParameter
        Public ReadOnly Name As String
        Public ReadOnly Value As Object

        Public Sub New(ByVal name As String, ByVal value As Object)
            Me.Name = name
            Me.Value = value
        End Sub
    End Class

    Public Class EntityRelationships
    End Class

    ' An entity is stored in the table named after its type, and keyed on the property named after
    ' its type with "ID".
    Public MustInherit Class Entity
        Public Property Key As EntityKey
        Public Property Relationships As New EntityRelationships

        ' The stored values, by property name, as loaded or last saved.
        Friend OriginalValues As Dictionary(Of String, Object)

        Friend Sub Load(ByVal values As Dictionary(Of String, Object))
            For Each pair In values
                Me.GetType().GetProperty(pair.Key).SetValue(Me, pair.Value)
            Next
            OriginalValues = values
        End Sub

        Friend Function CurrentValues() As Dictionary(Of String, Object)
            Return OriginalValues.ToDictionary(Function(pair) pair.Key, Function(pair) Me.GetType().GetProperty(pair.Key).GetValue(Me))
        End Function
    End Class

    Public Class ObjectContext
        Implements IDisposable

        Friend ReadOnly Connection As MapConnection
        Private ReadOnly trackedEntities As New Dictionary(Of Tuple(Of Type, Object), Entity)

        Public Sub New(ByVal connectionString As String)
            Connection = New MapConnection(connectionString)
            Connection.Open()
        End Sub

        ' query is Entity SQL, or the bare name of an entity set for the whole set.
        Public Function GetQuery(Of T As {Entity, New})(ByVal query As String, ByVal ParamArray parameters As QueryParameter()) As ObjectQuery(Of T)
            Return New ObjectQuery(Of T)(Me, query, parameters)
        End Function

        ' Makes an entity of the reader's row. Under NoTracking it is a new one each time; else the
        ' context keeps it, and an entity it holds already stays as it is under AppendOnly and takes
        ' the stored values under OverwriteChanges.
        Friend Function Materialize(Of T As {Entity, New})(ByVal reader As DbDataReader, ByVal mergeOption As MergeOption) As T
            Dim values As New Dictionary(Of String, Object)
            For i As Integer = 0 To reader.FieldCount - 1
                ' The store folds unquoted names to lower case.
                Dim prop As PropertyInfo = GetType(T).GetProperty(reader.GetName(i), BindingFlags.Public Or BindingFlags.Instance Or BindingFlags.IgnoreCase)
                values(prop.Name) = If(reader.IsDBNull(i), Nothing, reader.GetValue(i))
            Next
            Dim keyName As String = GetType(T).Name & "ID"
            Dim identity = Tuple.Create(GetType(T), values(keyName))
            Dim entity As Entity = Nothing
            If mergeOption = MergeOption.NoTracking OrElse Not trackedEntities.TryGetValue(identity, entity) Then
                entity = New T With {.Key = New EntityKey(keyName, values(keyName))}
                If mergeOption <> MergeOption.NoTracking Then trackedEntities.Add(identity, entity)
            ElseIf mergeOption = MergeOption.AppendOnly Then
                Return DirectCast(entity, T)
            End If
            entity.Load(values)
            Return DirectCast(entity, T)
        End Function

        ' Writes each kept entity whose values changed since it was loaded; returns how many it wrote.
        Public Function SaveChanges() As Integer
            Dim count As Integer = 0
            For Each entity In trackedEntities.Values
                Dim values = entity.CurrentValues()
                If values.Any(Function(pair) Not Equals(pair.Value, entity.OriginalValues(pair.Key))) Then
                    Dim keyName As String = entity.Key.KeyValues(0).Key
                    Using command = Connection.StoreConnection.CreateCommand()
                        command.CommandText = "UPDATE " & entity.GetType().Name & " SET " & _
                            String.Join(", ", values.Keys.Select(Function(name) name & " = @" & name)) & _
                            " WHERE " & keyName & " = @" & keyName
                        For Each pair In values
                            command.Parameters.AddWithValue(pair.Key, If(pair.Value, DBNull.Value))
                        Next
                        command.ExecuteNonQuery()
                    End Using
                    entity.OriginalValues = values
                    count += 1
                End If
            Next
            Return count
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Connection.Dispose()
        End Sub
    End Class

    ' The query that GetQuery returns; each enumeration runs it afresh against the store.
    Public Class ObjectQuery(Of T As {Entity, New})
        Implements IEnumerable(Of T)

        Private ReadOnly context As ObjectContext
        Private ReadOnly query As String
        Private ReadOnly parameters As QueryParameter()

        Public Property MergeOption As MergeOption

        Friend Sub New(ByVal context As ObjectContext, ByVal query As String, ByVal parameters As QueryParameter())
            Me.context = context
            Me.query = query
            Me.parameters = parameters
        End Sub

        Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
            Dim command As MapCommand = context.Connection.CreateCommand()
            command.CommandText = If(query.Contains(" "), query, "SELECT VALUE it FROM " & query & " AS it")
            For Each parameter In parameters
                command.StoreCommand.Parameters.AddWithValue(parameter.Name, parameter.Value)
            Next
            Dim entities As New List(Of T)
            Using reader As DbDataReader = command.ExecuteReader(CommandBehavior.Default)
                While reader.Read()
                    entities.Add(context.Materialize(Of T)(reader, MergeOption))
                End While
            End Using
            Return entities.GetEnumerator()
        End Function

        Private Function GetUntypedEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return GetEnumerator()
        End Function
    End Class

End Namespace

Namespace Global.System.Data

    ' Stand-in for the preview's entity key: the key's (property name, value) pairs.
    Public Class EntityKey
        Public ReadOnly Property KeyValues As KeyValuePair(Of String, Object)()

        Friend Sub New(ByVal name As String, ByVal value As Object)
            KeyValues = {New KeyValuePair(Of String, Object)(name, value)}
        End Sub
    End Class

End Namespace
