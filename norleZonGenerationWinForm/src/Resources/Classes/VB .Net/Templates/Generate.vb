
        ''' <summary>
        ''' Reloads the row by its key (or by the select parameters already set).
        ''' </summary>
        Public Sub Refresh()
            If Not IsNothing(DataRow) AndAlso DataRow.RowState <> System.Data.DataRowState.Detached Then
{1}            End If
            Prepare(DataAdapter, Transaction)
            DataTable.Clear()
            DataAdapter.Fill(DataTable)
            If DataTable.Rows.Count > 0 Then DataRow = DataTable.Rows(0)
            IsDirty = False
            IsChanged = False
        End Sub

