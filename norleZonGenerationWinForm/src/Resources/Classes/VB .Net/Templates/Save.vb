        ''' <summary>
        ''' Inserts, updates or deletes the row through the stored procedures.
        ''' </summary>
        Public Sub Save()
            If IsNothing(DataRow) Then Exit Sub
            Dim RowState As System.Data.DataRowState = DataRow.RowState
            If RowState = System.Data.DataRowState.Detached Then
                DataTable.Rows.Add(CType(DataRow, System.Data.DataRow))
                RowState = System.Data.DataRowState.Added
            End If
            If DataTable.Rows.Count > 0 Then
{0}
            End If
{2}            Dim rows(0) As System.Data.DataRow
            rows(0) = DataRow
            Prepare(DataAdapter, Transaction)
            DataAdapter.Update(rows)
            IsDirty = False
            IsChanged = False
            RaiseEvent Saved(Me, System.EventArgs.Empty)
        End Sub

