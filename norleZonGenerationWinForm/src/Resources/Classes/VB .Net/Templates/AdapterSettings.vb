            DataAdapter.TableMappings.Add(New System.Data.Common.DataTableMapping("Table", "{0}", New System.Data.Common.DataColumnMapping() {{{1}}}))
            DataAdapter.SelectCommand = New System.Data.SqlClient.SqlCommand("{2}")
            DataAdapter.SelectCommand.CommandType = System.Data.CommandType.StoredProcedure{3}
            DataAdapter.InsertCommand = New System.Data.SqlClient.SqlCommand("{4}")
            DataAdapter.InsertCommand.CommandType = System.Data.CommandType.StoredProcedure{5}
            DataAdapter.UpdateCommand = New System.Data.SqlClient.SqlCommand("{6}")
            DataAdapter.UpdateCommand.CommandType = System.Data.CommandType.StoredProcedure{7}
            DataAdapter.DeleteCommand = New System.Data.SqlClient.SqlCommand("{8}")
            DataAdapter.DeleteCommand.CommandType = System.Data.CommandType.StoredProcedure{9}
