        Default Public ReadOnly Property Item(ByVal index As Integer) As [{1}]
            Get
                Return List.Item(index)
            End Get
        End Property

        Public Function Add(ByVal value As [{1}]) As Integer
            Return List.Add(value)
        End Function

        ''' <summary>
        ''' Loads the rows matching the arguments given; an argument left out does not filter.
        ''' </summary>
        Public Function Search({2}) As [{0}]
            For Each searchParameter As System.Data.SqlClient.SqlParameter In DataAdapter.SelectCommand.Parameters
                searchParameter.Value = System.DBNull.Value
            Next
{8}            Fill()
            Return Me
        End Function

        ''' <summary>
        ''' Runs the select command and makes one object per row.
        ''' </summary>
        Public Sub Fill()
            Base.DataAccess.Prepare(DataAdapter, Transaction)
            DataTable.Clear()
            List.Clear()
            DataAdapter.Fill(DataTable)
            For Each row As System.Data.DataRow In DataTable.Rows
                Dim value As [{1}] = System.Activator.CreateInstance(Base.ActivatorTypes.[{1}])
                value.DataRow = row
                List.Add(value)
            Next
        End Sub

