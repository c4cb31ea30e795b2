        ''' <summary>
        ''' The related rows, loaded on first use.
        ''' </summary>
        Public Overridable ReadOnly Property {0}() As {1}
            Get
                If _{0}.Count = 0 AndAlso Not IsNothing(DataRow) AndAlso DataRow.RowState <> System.Data.DataRowState.Detached Then
                    _{0}.DataAdapter.SelectCommand = New System.Data.SqlClient.SqlCommand("{2}")
                    _{0}.DataAdapter.SelectCommand.CommandType = System.Data.CommandType.StoredProcedure
{4}
                    _{0}.Fill()
                End If
                Return _{0}
            End Get
        End Property
