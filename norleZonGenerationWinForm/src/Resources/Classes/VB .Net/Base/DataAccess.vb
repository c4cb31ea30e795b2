Namespace {0}
    ''' <summary>
    ''' Base of every generated class. Set ConnectionString once before any class loads or saves.
    ''' </summary>
    Public Class DataAccess
        Public Shared ConnectionString As String = ""
        Public IsDirty As Boolean
        Public IsChanged As Boolean

        ''' <summary>
        ''' The table named name, from the typed DataSet of the catalog when it was compiled in, else an
        ''' untyped table holding the columns the adapter maps.
        ''' </summary>
        Public Shared Function NewTable(ByVal name As String, Optional ByVal adapter As System.Data.SqlClient.SqlDataAdapter = Nothing) As System.Data.DataTable
            Dim typed As System.Type = GetType(DataAccess).Assembly.GetType(GetType(DataAccess).Namespace & ".{1}")
            Dim data As System.Data.DataSet
            If IsNothing(typed) Then
                data = New System.Data.DataSet("{1}")
            Else
                data = System.Activator.CreateInstance(typed)
            End If
            If Not data.Tables.Contains(name) Then data.Tables.Add(name)
            Dim table As System.Data.DataTable = data.Tables(name)
            If table.Columns.Count = 0 AndAlso Not IsNothing(adapter) AndAlso adapter.TableMappings.Count > 0 Then
                For Each mapping As System.Data.Common.DataColumnMapping In adapter.TableMappings(0).ColumnMappings
                    table.Columns.Add(mapping.DataSetColumn, GetType(Object))
                Next
            End If
            Return table
        End Function

        ''' <summary>
        ''' Gives the adapter's commands a new connection, or the transaction and its connection.
        ''' </summary>
        Public Shared Sub Prepare(ByVal adapter As System.Data.SqlClient.SqlDataAdapter, ByVal transaction As System.Data.SqlClient.SqlTransaction)
            Dim connection As System.Data.SqlClient.SqlConnection
            If IsNothing(transaction) Then
                connection = New System.Data.SqlClient.SqlConnection(ConnectionString)
            Else
                connection = transaction.Connection
            End If
            For Each command As System.Data.SqlClient.SqlCommand In New System.Data.SqlClient.SqlCommand() {{adapter.SelectCommand, adapter.InsertCommand, adapter.UpdateCommand, adapter.DeleteCommand}}
                If Not IsNothing(command) Then
                    command.Connection = connection
                    command.Transaction = transaction
                End If
            Next
        End Sub
    End Class
End Namespace
